Imports System.IO
Imports Xunit

Public Class EncryptDecryptTests
    <Fact>
    Public Sub EncryptString_RoundTripsThroughDecryptString()
        ' The ciphertext must differ from the plain text, and the same passphrase must restore it.
        Dim encrypted As String = EncryptString("location secret", "key-for-test")
        Assert.NotEqual("location secret", encrypted)
        Assert.Equal("location secret", DecryptString(encrypted, "key-for-test"))
        ' What can't be decrypted comes back as it was given
        Assert.Equal("not base64!", DecryptString("not base64!", "key-for-test"))
    End Sub

    <Fact>
    Public Sub EncryptOrDecryptFile_RoundTripsAFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(folder)
        Dim plain As String = Path.Combine(folder, "plain.txt")
        Dim encrypted As String = Path.Combine(folder, "plain.enc")
        Dim decrypted As String = Path.Combine(folder, "plain.dec")
        File.WriteAllText(plain, "connection strings to protect")
        ' Key and IV both come from one password and are reused unchanged for decryption.
        Dim key As Byte() = CreateKey("file password")
        Dim iv As Byte() = CreateIV("file password")

        ' With no display the closing MsgBox throws and the result is False: the files tell the outcome
        EncryptOrDecryptFile(plain, encrypted, key, iv, CryptoAction.ActionEncrypt)
        ' Unequal bytes show the output file was transformed.
        Assert.NotEqual(File.ReadAllBytes(plain), File.ReadAllBytes(encrypted))
        ' Decrypts into a third file, so the encrypted file stays as it was for the comparison
        ' above.
        EncryptOrDecryptFile(encrypted, decrypted, key, iv, CryptoAction.ActionDecrypt)
        Assert.Equal("connection strings to protect", File.ReadAllText(decrypted))
    End Sub

    <Fact>
    Public Sub VerifyMd5Hash_MatchesOnlyTheHashedInput()
        Dim hash As String = GetMd5Hash("abc")
        ' This is the standard MD5 of "abc", as 32 lowercase hex digits.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", hash)
        ' Verification ignores case, so the uppercased hash still matches.
        Assert.True(VerifyMd5Hash("abc", hash.ToUpper))
        ' A one-character change in the input fails verification.
        Assert.False(VerifyMd5Hash("abd", hash))
    End Sub
End Class
