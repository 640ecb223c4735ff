Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Namespace Licencing

    ''' <summary>
    ''' Symmetric TripleDES helper. Encrypt and Decrypt derive both key and IV from the same string,
    ''' so data only decrypts with the identical Key.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Class Encryptor

#Region "Helper"
        ''' <summary>
        ''' Pads Key with spaces to the smallest legal key length that holds it, stepping up from
        ''' MinSize by SkipSize. With TripleDES's 128 to 192 bit range and 64-bit step, a
        ''' 10-character key becomes 16 bytes and a 20-character key becomes 24 bytes.
        ''' </summary>
        Private Shared Function getLegalKey(ByVal Key As String) As Byte()
            Dim sTemp As String
            Dim algo As New TripleDESCryptoServiceProvider
            If algo.LegalKeySizes.Length > 0 Then
                Dim lessSize As Integer = 0, moreSize As Integer = algo.LegalKeySizes(0).MinSize
                While (Key.Length * 8 > moreSize)
                    lessSize = moreSize
                    moreSize += algo.LegalKeySizes(0).SkipSize
                End While
                sTemp = Key.PadRight(moreSize \ 8, " "c)
            Else
                sTemp = Key
            End If
            ' ASCII encoding turns non-ASCII characters into '?', so keys that differ only in such
            ' characters produce the same bytes.
            Return ASCIIEncoding.ASCII.GetBytes(sTemp)
        End Function
#End Region

#Region "Functions"
        Public Shared Function Encrypt(ByVal input() As Byte, ByVal Key As String) As Byte()
            Dim algo As New TripleDESCryptoServiceProvider
            Dim mStream As New MemoryStream
            ' The same padded bytes are passed as both key and IV.
            Dim cStream As New CryptoStream(mStream, algo.CreateEncryptor(getLegalKey(Key), getLegalKey(Key)), CryptoStreamMode.Write)
            cStream.Write(input, 0, input.Length)
            ' FlushFinalBlock writes the last padded block. With the default PKCS7 padding and
            ' 8-byte blocks, a 10-byte input yields 16 bytes.
            cStream.FlushFinalBlock()
            mStream.Position = 0
            ' VB array bounds are upper indices, so Length - 1 allocates exactly Length bytes. A
            ' zero-length stream gives an empty array.
            Dim returnByteArray(CInt(mStream.Length - 1)) As Byte
            mStream.Read(returnByteArray, 0, returnByteArray.Length)
            mStream.Close()
            cStream.Close()
            Return returnByteArray
        End Function

        ''' <summary>
        ''' Reverses Encrypt. With a wrong Key or altered input, FlushFinalBlock typically throws a
        ''' CryptographicException for invalid padding.
        ''' </summary>
        Public Shared Function Decrypt(ByVal input() As Byte, ByVal Key As String) As Byte()
            Dim algo As New TripleDESCryptoServiceProvider
            Dim mStream As New MemoryStream
            Dim cStream As New CryptoStream(mStream, algo.CreateDecryptor(getLegalKey(Key), getLegalKey(Key)), CryptoStreamMode.Write)
            cStream.Write(input, 0, input.Length)
            cStream.FlushFinalBlock()
            mStream.Position = 0
            Dim returnByteArray(CInt(mStream.Length - 1)) As Byte
            mStream.Read(returnByteArray, 0, returnByteArray.Length)
            mStream.Close()
            cStream.Close()
            Return returnByteArray
        End Function
#End Region

    End Class

End Namespace
