''' <summary>
''' Checks round trips in TripleDesCipher: the main and the alternate Encrypt/Decrypt pairs each
''' restore the plain text, and InvertFileBits rewrites a file with every bit flipped.
''' </summary>
Public Class TripleDesCipherTests

    <Fact>
    Public Sub EncryptedTextDecryptsBackToTheOriginal()
        Dim secret As String = TripleDesCipher.Encrypt("site credentials")
        Assert.NotEqual("site credentials", secret)
        Assert.Equal("site credentials", TripleDesCipher.Decrypt(secret))
        Assert.Equal("site credentials", TripleDesCipher.DecryptAlternate(TripleDesCipher.EncryptAlternate("site credentials")))
    End Sub

    <Fact>
    Public Sub InvertFileBitsFlipsEveryBitAndTwiceRestoresTheFile()
        Dim file As String = Path.GetTempFileName()
        ' Complementing turns 0 into FF, FF into 0 and 5A into A5; a second pass restores the
        ' bytes.
        IO.File.WriteAllBytes(file, New Byte() {0, &HFF, &H5A})
        TripleDesCipher.InvertFileBits(file)
        Assert.Equal(New Byte() {&HFF, 0, &HA5}, IO.File.ReadAllBytes(file))
        TripleDesCipher.InvertFileBits(file)
        Assert.Equal(New Byte() {0, &HFF, &H5A}, IO.File.ReadAllBytes(file))
    End Sub

End Class
