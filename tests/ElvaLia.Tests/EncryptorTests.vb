Imports Ixleza.ElvaLia.Security.Cryptography

Public Class EncryptorTests
    <Fact>
    Public Sub EncryptedTextDecryptsWithTheSameKeyOnly()
        Dim secret = Encryptor.Encrypt("heslo 123", "klic")
        Assert.NotEqual("heslo 123", secret)
        Assert.Equal("heslo 123", Encryptor.Decrypt(secret, "klic"))
        ' Another key must not give the plain text back; the test only checks that it differs, not
        ' that it throws.
        Assert.NotEqual("heslo 123", Encryptor.Decrypt(secret, "jiny klic"))
    End Sub
End Class
