' Holds the result of one certificate check. Fields declared with Dim inside a Structure are
' public.
Namespace Accounting.CZ_EET.Structures

    Public Structure CertCheck
        Dim PrivateKey As Boolean
        Dim DIC As String
        Dim Country As String
        Dim CertOk As Boolean
        Dim KeyExchangeAlgm As String
        Dim KeyLength As Integer
    End Structure
End Namespace
