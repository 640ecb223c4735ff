Imports System.Security.Cryptography
Imports System.Text

Namespace Security.Cryptography
    Public Class Encryptor
        Private Shared DES As New TripleDESCryptoServiceProvider
        Private Shared MD5 As New MD5CryptoServiceProvider

        Public Shared Function MD5Hash(ByVal value As String) As Byte()
            ' Returns the 16-byte MD5 digest of the ASCII bytes, which Encrypt and Decrypt use as
            ' a two-key TripleDES key; non-ASCII characters become '?' before hashing.
            Return Encryptor.MD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(value))
        End Function

        Public Shared Function Encrypt(ByVal stringToEncrypt As String, ByVal key As String) As String
            If stringToEncrypt Is Nothing Then Return ""

            Encryptor.DES.Key = Encryptor.MD5Hash(key)
            Encryptor.DES.Mode = CipherMode.ECB
            ' Only ASCII text round-trips, and Decrypt must get the same key string to reverse
            ' this.
            Dim buffer As Byte() = ASCIIEncoding.ASCII.GetBytes(stringToEncrypt)
            Return Convert.ToBase64String(Encryptor.DES.CreateEncryptor().TransformFinalBlock(buffer, 0, buffer.Length))
        End Function

        Public Shared Function Decrypt(ByVal encryptedString As String, ByVal key As String) As String
            Try
                If encryptedString Is Nothing Then Return ""

                Encryptor.DES.Key = Encryptor.MD5Hash(key)
                Encryptor.DES.Mode = CipherMode.ECB
                Dim buffer As Byte() = Convert.FromBase64String(encryptedString)
                Return ASCIIEncoding.ASCII.GetString(Encryptor.DES.CreateDecryptor().TransformFinalBlock(buffer, 0, buffer.Length))
            Catch
                Return ""
            End Try
        End Function

    End Class

End Namespace
