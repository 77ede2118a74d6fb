Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' Round-trips a one-file archive through basCompression in a fixed temp folder.
''' </summary>
Public Class CompressionTests
    <Fact>
    Public Sub ExtractArchive_UnpacksBesideTheArchive()
        ' The dot in the folder name checks that the output folder is named from the archive file
        ' alone, so package.zip unpacks to setup.v1/package.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "setup.v1")
        Dim archive As String = Path.Combine(folder, "package.zip")
        Directory.CreateDirectory(folder)
        ' Removes an archive left by an earlier run so that CreateArchiveFile starts from no file.
        File.Delete(archive)
        Assert.True(basCompression.CreateArchiveFile(New MemoryStream(Encoding.UTF8.GetBytes("hello")), archive, "readme.txt"))
        ' Exactly one extracted entry is expected back.
        Assert.Single(basCompression.ExtractArchive(archive))
        Assert.Equal("hello", File.ReadAllText(Path.Combine(folder, "package", "readme.txt")))

        ' A path with no dot at all fails as any unreadable archive does
        Assert.Null(basCompression.ExtractArchive(Path.Combine(Path.GetTempPath(), "no-such-archive")))
    End Sub
End Class
