Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Public Module basEncryptDecrypt
    Public Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum

    Dim strFileToEncrypt As String
    Dim strFileToDecrypt As String
    Dim strOutputEncrypt As String
    Dim strOutputDecrypt As String
    Dim fsInput As FileStream
    Dim fsOutput As FileStream

    Private _Key As Byte() = {}
    Private _InitVector As Byte() = {&H12, &H34, &H56,
             &H78, &H90, &HAB, &HCD, &HEF}
    Public EncryptionString = "<ENCRYPTION_KEY_PLACEHOLDER>"

    Function CreateKey(strPassword As String) As Byte()

        Dim chrData() As Char = strPassword.ToCharArray
        Dim intLength As Integer = chrData.GetUpperBound(0)
        Dim bytDataToHash(intLength) As Byte

        For i = 0 To chrData.GetUpperBound(0)
            bytDataToHash(i) = Asc(chrData(i))
        Next

        Dim SHA512 As New System.Security.Cryptography.SHA512Managed
        Dim bytResult As Byte() = SHA512.ComputeHash(bytDataToHash)

        Dim bytKey(31) As Byte

        'Copy the contents of bytResult to bytKey
        For i = 0 To 31
            bytKey(i) = bytResult(i)
        Next

        Return bytKey

    End Function

    Function CreateIV(strPassword As String) As Byte()

        Dim chrData() As Char = strPassword.ToCharArray
        Dim intLength As Integer = chrData.GetUpperBound(0)
        Dim bytDataToHash(intLength) As Byte

        For i = 0 To chrData.GetUpperBound(0)
            bytDataToHash(i) = Asc(chrData(i))
        Next

        Dim SHA512 As New System.Security.Cryptography.SHA512Managed
        Dim bytResult As Byte() = SHA512.ComputeHash(bytDataToHash)

        Dim bytIV(15) As Byte

        'Copy the contents of bytResult to bytIV
        For i = 32 To 47
            bytIV(i - 32) = bytResult(i)
        Next

        Return bytIV

    End Function

    Function EncryptOrDecryptFile(strInputFile As String, strOutputFile As String,
                                    bytKey() As Byte, bytIV() As Byte,
                                    Direction As CryptoAction) As Boolean
        Try
            fsInput = New FileStream(strInputFile, FileMode.Open, FileAccess.Read)
            fsOutput = New FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write)
            fsOutput.SetLength(0)

            ' Buffer for reading and writing
            Dim bytBuffer(4095) As Byte

            ' Holds the total bytes processed
            Dim lngTotalBytesProcessed As Long = 0

            ' The file to be processed may be 
            ' larger than 
            ' available memory so the encrypting or decrypting
            ' will be done in chunks

            ' Total bytes to be processed
            Dim lngFileLength As Long = fsInput.Length

            ' Number of bytes processed per
            ' read/encrypt/write
            Dim intBytesProcessed As Integer

            ' Read the chunk of bytes to be processed.
            ' If the amount read < buffer size then 
            ' it will be the last chunk

            Dim csEncryptDecrypt As CryptoStream = Nothing

            ' Rijndael (or AES) provides the most secure
            ' symmetric algorithm
            Dim alg As New RijndaelManaged

            Select Case Direction

                Case CryptoAction.ActionEncrypt

                    csEncryptDecrypt = New CryptoStream(fsOutput, alg.CreateEncryptor(bytKey, bytIV),
                                              CryptoStreamMode.Write)

                Case CryptoAction.ActionDecrypt

                    csEncryptDecrypt = New CryptoStream(fsOutput, alg.CreateDecryptor(bytKey, bytIV),
                                              CryptoStreamMode.Write)

            End Select

            Do While lngTotalBytesProcessed < lngFileLength

                intBytesProcessed = fsInput.Read(bytBuffer, 0, 4095)
                csEncryptDecrypt.Write(bytBuffer, 0, intBytesProcessed)
                lngTotalBytesProcessed = lngTotalBytesProcessed + intBytesProcessed

            Loop

            ' Dispose the Cryptostream
            csEncryptDecrypt.Close()
            fsInput.Close()
            fsOutput.Close()

            Dim msg As String = vbCrLf
            If Direction = CryptoAction.ActionEncrypt Then

                MsgBox("Encryption Complete" & msg & msg _
                        & "Total bytes processed = " _
                        & lngTotalBytesProcessed.ToString, _
                           vbInformation, "Done")

            Else

                MsgBox("Decryption Complete" & msg & msg _
                        & "Total bytes processed = " _
                        & lngTotalBytesProcessed.ToString, _
                           vbInformation, "Done")

            End If

            Return True


        Catch When Err.Number = 53

            MsgBox("Please check to make sure the path and filename" _
                & "are correct and if the file exists.", _
                      vbExclamation, "Invalid Path or Filename")

            Return False

        Catch

            Return False

        Finally
            If fsInput IsNot Nothing Then fsInput.Close()
            If fsOutput IsNot Nothing Then fsOutput.Close()

        End Try

    End Function

    Function DecryptString(ByVal stringToDecrypt As String, ByVal encryptionKey As String) As String

        Try
            Dim inputBuffer((stringToDecrypt.Length)) As Byte
            _Key = System.Text.Encoding.UTF8.GetBytes(Microsoft.VisualBasic.Left(encryptionKey, 8))
            Dim des As New Security.Cryptography.DESCryptoServiceProvider()
            inputBuffer = Convert.FromBase64String(stringToDecrypt)
            Dim ms As MemoryStream = New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(_Key, _InitVector), CryptoStreamMode.Write)
            cs.Write(inputBuffer, 0, inputBuffer.Length)
            cs.FlushFinalBlock()

            Return System.Text.Encoding.UTF8.GetString(ms.ToArray)

        Catch ex As Exception

            Return stringToDecrypt

        End Try

    End Function

    Function EncryptString(ByVal stringToEncrypt As String, ByVal encryptionKey As String) As String

        _Key = System.Text.Encoding.UTF8.GetBytes(Microsoft.VisualBasic.Left(encryptionKey, 8))
        Dim des As New Security.Cryptography.DESCryptoServiceProvider
        Dim inputByteArray() As Byte
        inputByteArray = System.Text.Encoding.UTF8.GetBytes(stringToEncrypt)
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim cs As CryptoStream = New CryptoStream(ms, des.CreateEncryptor(_Key, _InitVector), CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Return Convert.ToBase64String(ms.ToArray)

    End Function

    Public Function GetMd5Hash(ByVal input As String) As String
        ' Create a new instance of the MD5 object.
        Dim md5Hasher As MD5 = MD5.Create()

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hasher.ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()
    End Function

    ' Verify a hash against a string.
    Public Function VerifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
        ' Hash the input.
        Dim hashOfInput As String = GetMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        If 0 = comparer.Compare(hashOfInput, hash) Then
            Return True
        Else
            Return False
        End If
    End Function


End Module
