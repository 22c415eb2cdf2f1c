Public Class ATPConnEncryptTests
    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBack()
        Dim crypt As New FentaDor.ATPConnEncrypt
        Assert.Equal("scott;", crypt.Decrypt(crypt.Encrypt("scott;")))
        ' The first characters of a long text are shifted past 127.
        Dim text As String = "a password of forty characters or more;"
        Dim encrypted As String = crypt.Encrypt(text)
        Assert.True(Asc(encrypted(0)) > 127)
        Assert.Equal(text, crypt.Decrypt(encrypted))
    End Sub
End Class
