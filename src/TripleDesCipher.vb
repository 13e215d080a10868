Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Each Decrypt pairs only with the Encrypt that uses the same key. Text encrypted with the other
''' key fails padding checks or decodes to wrong bytes.
''' </summary>
Public NotInheritable Class TripleDesCipher

    ''' <summary>
    ''' Returns "" for Nothing or "". Non-Base64 input throws FormatException, and a wrong key or
    ''' corrupted data throws CryptographicException.
    ''' </summary>
    Public Shared Function Decrypt(ByVal toDecrypt As String) As String
        If IsNothing(toDecrypt) Then Return String.Empty
        If toDecrypt.Length = 0 Then Return String.Empty

        ' text encoding used for the key and the plain text
        Dim utf8 As New System.Text.UTF8Encoding()

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim hashmd5 As New MD5CryptoServiceProvider()

        ' Compute the hash value from the source.
        Dim KeyValue As Byte() = hashmd5.ComputeHash(utf8.GetBytes("<ENCRYPTION_KEY>"))

        ' set up the triple DES algorithm with the 16-byte key
        ' and no initialization vector.
        Dim tripleDESalgorithm As New TripleDESCryptoServiceProvider()
        ' The MD5 hash is 16 bytes, so this is two-key triple DES.
        tripleDESalgorithm.Key = KeyValue
        ' ECB uses no IV, so equal plaintexts always give equal ciphertexts. Existing stored
        ' values depend on this mode and padding.
        tripleDESalgorithm.Mode = CipherMode.ECB
        tripleDESalgorithm.Padding = PaddingMode.PKCS7

        ' convert our Base64 string to an array of bytes
        Dim source As Byte() = Convert.FromBase64String(toDecrypt)

        ' decrypt the bytes
        Dim decrypted As Byte()

        Try
            Dim crypto As ICryptoTransform = tripleDESalgorithm.CreateDecryptor()
            decrypted = crypto.TransformFinalBlock(source, 0, source.Length)
        Finally

            ' clear the sensitive data out of memory
            tripleDESalgorithm.Clear()
            hashmd5.Clear()
        End Try

        ' convert the array of bytes to our string
        Return utf8.GetString(decrypted).Trim()
    End Function

    ''' <summary>
    ''' Unlike EncryptAlternate, this has no Nothing or empty guard, so "" becomes one padded block
    ''' and not "".
    ''' </summary>
    Public Shared Function Encrypt(ByVal toEncrypt As String) As String
        ' text encoding used for the key and the plain text
        Dim utf8 As New System.Text.UTF8Encoding()

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim hashmd5 As New MD5CryptoServiceProvider()

        ' Compute the hash value from the source.
        Dim keyArray As Byte() = hashmd5.ComputeHash(utf8.GetBytes("<ENCRYPTION_KEY>"))

        ' set up the triple DES algorithm with the 16-byte key
        ' and no initialization vector.
        Dim tripleDESalgorithm As New TripleDESCryptoServiceProvider()
        tripleDESalgorithm.Key = keyArray
        tripleDESalgorithm.Mode = CipherMode.ECB
        tripleDESalgorithm.Padding = PaddingMode.PKCS7

        ' convert our string to an array of bytes
        Dim source As Byte() = utf8.GetBytes(toEncrypt)

        ' encrypt the string
        Dim encrypted As Byte()

        Try
            Dim crypto As ICryptoTransform = tripleDESalgorithm.CreateEncryptor()
            encrypted = crypto.TransformFinalBlock(source, 0, source.Length)
        Finally

            ' clear the sensitive data out of memory
            tripleDESalgorithm.Clear()
            hashmd5.Clear()
        End Try

        ' convert the array of bytes to our string
        Return Convert.ToBase64String(encrypted)
    End Function

    ''' <summary>
    ''' Same rules as Decrypt, with the alternate key.
    ''' </summary>
    Public Shared Function DecryptAlternate(ByVal toDecrypt As String) As String
        If IsNothing(toDecrypt) Then Return String.Empty
        If toDecrypt.Length = 0 Then Return String.Empty

        ' text encoding used for the key and the plain text
        Dim utf8 As New System.Text.UTF8Encoding()

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim hashmd5 As New MD5CryptoServiceProvider()

        ' Compute the hash value from the source.
        Dim KeyValue As Byte() = hashmd5.ComputeHash(utf8.GetBytes("<ALTERNATE_ENCRYPTION_KEY>"))

        ' set up the triple DES algorithm with the 16-byte key
        ' and no initialization vector.
        Dim tripleDESalgorithm As New TripleDESCryptoServiceProvider()
        tripleDESalgorithm.Key = KeyValue
        tripleDESalgorithm.Mode = CipherMode.ECB
        tripleDESalgorithm.Padding = PaddingMode.PKCS7

        ' convert our Base64 string to an array of bytes
        Dim source As Byte() = Convert.FromBase64String(toDecrypt)

        ' decrypt the bytes
        Dim decrypted As Byte()

        Try
            Dim crypto As ICryptoTransform = tripleDESalgorithm.CreateDecryptor()
            decrypted = crypto.TransformFinalBlock(source, 0, source.Length)
        Finally

            ' clear the sensitive data out of memory
            tripleDESalgorithm.Clear()
            hashmd5.Clear()
        End Try

        ' convert the array of bytes to our string
        Return utf8.GetString(decrypted).Trim()
    End Function

    Public Shared Function EncryptAlternate(ByVal toEncrypt As String) As String
        ' Empty input maps to "" and not to ciphertext, matching DecryptAlternate, which returns
        ' "" for "".
        If IsNothing(toEncrypt) Then Return String.Empty
        If toEncrypt.Length = 0 Then Return String.Empty

        ' text encoding used for the key and the plain text
        Dim utf8 As New System.Text.UTF8Encoding()

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim hashmd5 As New MD5CryptoServiceProvider()

        ' Compute the hash value from the source.
        Dim keyArray As Byte() = hashmd5.ComputeHash(utf8.GetBytes("<ALTERNATE_ENCRYPTION_KEY>"))

        ' set up the triple DES algorithm with the 16-byte key
        ' and no initialization vector.
        Dim tripleDESalgorithm As New TripleDESCryptoServiceProvider()
        tripleDESalgorithm.Key = keyArray
        tripleDESalgorithm.Mode = CipherMode.ECB
        tripleDESalgorithm.Padding = PaddingMode.PKCS7

        ' convert our string to an array of bytes
        Dim source As Byte() = utf8.GetBytes(toEncrypt)

        ' encrypt the string
        Dim encrypted As Byte()

        Try
            Dim crypto As ICryptoTransform = tripleDESalgorithm.CreateEncryptor()
            encrypted = crypto.TransformFinalBlock(source, 0, source.Length)
        Finally

            ' clear the sensitive data out of memory
            tripleDESalgorithm.Clear()
            hashmd5.Clear()
        End Try

        ' convert the array of bytes to our string
        Return Convert.ToBase64String(encrypted)
    End Function

    ''' <summary>
    ''' Flips every bit of the file in place. Running it twice restores the original bytes.
    ''' </summary>
    Public Shared Sub InvertFileBits(ByVal filename As String)
        If Not File.Exists(filename) Then Return

        Dim tempfile As String = My.Computer.FileSystem.GetTempFileName
        ' The original is moved aside first so the output can be written to the same name. If the
        ' loop throws, the data stays in the temp file.
        My.Computer.FileSystem.MoveFile(filename, tempfile, True)

        Dim input As FileStream = New FileStream(tempfile, FileMode.Open, FileAccess.Read)
        Dim output As FileStream = New FileStream(filename, FileMode.OpenOrCreate, FileAccess.Write)
        ' Four bytes have no fixed meaning here: buf has 4097 bytes, but only the first readCount
        ' bytes of each read are written.
        Dim buf(4096) As Byte
        Dim totReadCount As Long = 0

        Dim readCount As Integer
        Dim bits As BitArray
        Dim inverted As BitArray
        Dim totalLength As Long = input.Length
        output.SetLength(0)

        While totReadCount < totalLength
            readCount = input.Read(buf, 0, 4096)
            bits = New BitArray(buf)
            inverted = bits.Not
            inverted.CopyTo(buf, 0)
            ' The last chunk is usually short. Only the bytes just read are written, so leftover
            ' bytes from the previous chunk never reach the output.
            output.Write(buf, 0, readCount)
            totReadCount += readCount
            bits = Nothing
            inverted = Nothing
        End While

        output.Close()
        input.Close()
        input = Nothing
        output = Nothing
        File.Delete(tempfile)
    End Sub
End Class
