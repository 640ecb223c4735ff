Imports Ixleza.ERP.Accounting.CZ_EET
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Operators
Imports Org.BouncyCastle.Math
Imports Org.BouncyCastle.Pkcs
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.X509

Public Class EETCertificateTests

    ''' <summary>
    ''' A self-signed RSA certificate with its private key in a password-protected PKCS#12 file,
    ''' the form a branch's EET certificate comes in.
    ''' </summary>
    Private Shared Function MakePkcs12(Subject As String, Password As String) As Byte()
        ' One SecureRandom feeds key generation, signing and the PKCS#12 save.
        Dim random As New SecureRandom()
        Dim keys As New RsaKeyPairGenerator()
        ' 2048 bits is the key length that CertCheck is expected to report.
        keys.Init(New KeyGenerationParameters(random, 2048))
        Dim pair = keys.GenerateKeyPair()
        Dim gen As New X509V3CertificateGenerator()
        ' Issuer and subject share one name, which makes the certificate self-signed. Its DC and
        ' CN parts are what CertCheck reads back.
        Dim name As New X509Name(Subject)
        gen.SetSerialNumber(BigInteger.One)
        gen.SetIssuerDN(name)
        gen.SetSubjectDN(name)
        ' Validity runs from a day before now to a day after, so the check made during the test
        ' falls inside it.
        gen.SetNotBefore(Date.UtcNow.AddDays(-1))
        gen.SetNotAfter(Date.UtcNow.AddDays(1))
        gen.SetPublicKey(pair.Public)
        Dim cert = gen.Generate(New Asn1SignatureFactory("SHA256WITHRSA", pair.Private, random))
        Dim store = New Pkcs12StoreBuilder().Build()
        ' The private key is stored under the alias "eet", with a chain of just this certificate.
        store.SetKeyEntry("eet", New AsymmetricKeyEntry(pair.Private), {New X509CertificateEntry(cert)})
        Using ms As New System.IO.MemoryStream
            ' The store is protected with the given password, which CertCheck needs in order to
            ' open it.
            store.Save(ms, Password.ToCharArray(), random)
            Return ms.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub CertCheckReadsTheKeyTaxIDAndCountryFromAValidCertificate()
        Dim check As New Structures.CertCheck
        EETUtils.CertCheck(MakePkcs12("DC=CZ, CN=CZ1212121218", "heslo"), "heslo", check)
        Assert.True(check.CertOk)
        Assert.True(check.PrivateKey)
        ' The CN value comes back as DIC, and DC comes back as Country.
        Assert.Equal("CZ1212121218", check.DIC)
        Assert.Equal("CZ", check.Country)
        Assert.Equal(2048, check.KeyLength)
    End Sub

    <Fact>
    Public Sub CertCheckFailsOnAWrongPassword()
        ' CertOk starts True so that the assertion below shows a wrong password turning it False;
        ' DIC is left as Nothing.
        Dim check As New Structures.CertCheck With {.CertOk = True}
        EETUtils.CertCheck(MakePkcs12("DC=CZ, CN=CZ1212121218", "heslo"), "jine", check)
        Assert.False(check.CertOk)
        Assert.Null(check.DIC)
    End Sub

End Class
