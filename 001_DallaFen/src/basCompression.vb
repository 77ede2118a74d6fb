Imports System.IO
Imports System.IO.Compression
Imports Ionic.Zip
Imports System.Text

Friend Module basCompression
    Private Const ObjectName As String = "basCompression"

    ''' <summary>
    ''' Writes a gzip copy beside the source, for example log.txt to log.txt.gz, overwriting any
    ''' existing .gz, and returns its path. Hidden files and names already ending in lowercase .gz
    ''' are skipped and return an empty string.
    ''' </summary>
    Public Function CompressFile(fi As FileInfo, Encrypt_Key As String) As String

        Using originalFileStream As FileStream = fi.OpenRead()
            If ((File.GetAttributes(fi.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden And fi.Extension <> ".gz") Then
                Using compressedFileStream As FileStream = File.Create(fi.FullName + ".gz")
                    Using compressionStream As GZipStream = New GZipStream(compressedFileStream, CompressionMode.Compress)
                        originalFileStream.CopyTo(compressionStream)
                        ' Returning inside the Using blocks disposes the GZipStream first, which
                        ' writes the gzip trailer, so the file is complete before the caller sees
                        ' the path.
                        Return fi.FullName + ".gz"
                    End Using
                End Using
            End If
        End Using

        Return ""

    End Function

    Public Function DecompressFile(fi As FileInfo) As String
        ' Get the stream of the source file.
        Using originalFileStream As FileStream = fi.OpenRead()
            ' Strip the compressed extension, for example "report.doc" from report.doc.gz.
            Dim currentFileName As String = fi.FullName
            ' Only the last extension is removed.
            Dim newFileName As String = currentFileName.Remove(currentFileName.Length - fi.Extension.Length)

            If File.Exists(newFileName) Then
                ' A failed delete of this one file is swallowed, so if the file stays locked the
                ' error surfaces at File.Create below; delete failures for other files propagate.
                If Path.GetFileName(newFileName) = "Redemption.dll" Then
                    Try
                        File.Delete(newFileName)
                    Catch ex As Exception

                    End Try


                Else
                    File.Delete(newFileName)
                End If

            End If

            ' Create the decompressed file.
            Using decompressedFileStream As FileStream = File.Create(newFileName)
                Using decompressionStream As GZipStream = New GZipStream(originalFileStream, CompressionMode.Decompress)
                    decompressionStream.CopyTo(decompressedFileStream)
                    Return newFileName
                End Using
            End Using
        End Using

    End Function

    Public Function ExtractArchive(FileName As String) As ArrayList

        Dim tmpArrayList As New ArrayList

        ' Extracts into a folder named after the archive without its extension, for example
        ' C:\dl\pkg.zip to C:\dl\pkg, overwriting existing files.
        Dim UnzipDir As String = Path.ChangeExtension(FileName, Nothing)

        Console.WriteLine("Extracting file {0} to {1}", FileName, UnzipDir)
        Try
            Using zip As ZipFile = ZipFile.Read(FileName)
                Dim e As ZipEntry
                For Each e In zip

                    e.Extract(UnzipDir, ExtractExistingFileAction.OverwriteSilently)
                    tmpArrayList.Add(UnzipDir & "\" & e.FileName)
                Next
            End Using

            Return tmpArrayList

        Catch ex As Exception
            ' Any error yields Nothing, not an empty list, and entries already extracted stay on
            ' disk.
            Return Nothing

        End Try

    End Function

    Public Function CreateArchiveFile(Stream As MemoryStream, ArchiveName As String,
                                      FileName As String) As Boolean

        Try
            Dim strFullPath As New StringBuilder
            Stream.Seek(0, SeekOrigin.Begin)
            ' Rewinds first so the whole stream is read whatever its current position. The content
            ' is added as text, and the reader is not disposed, which leaves the caller's stream
            ' open.
            Dim FileData As String = New StreamReader(Stream).ReadToEnd

            ' An existing archive gets the entry added and is saved back in place; otherwise a new
            ' archive is created.
            If File.Exists(ArchiveName) Then
                ' Update existing zip file
                Using zip As ZipFile = ZipFile.Read(ArchiveName)
                    zip.AddEntry(FileName, FileData)
                    zip.Save(ArchiveName)
                End Using

            Else
                ' Create new zip file
                Using zip As New ZipFile
                    strFullPath.Append(ArchiveName)
                    zip.AddEntry(FileName, FileData)
                    zip.Save(strFullPath.ToString)
                End Using
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Module
