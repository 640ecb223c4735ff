' Stand-in for IXLEZA.SSLTunnel.Win.Certificates, the certificate part of the SSL tunnel library
' that the terminal client's connection dialog calls: the user picks a certificate file, it is
' loaded and put into the current user's certificate store of the given name.
Imports System.Security.Cryptography.X509Certificates

Namespace IXLEZA.SSLTunnel.Win.Certificates

    Public Enum StoreCertificateStatus
        CertificateImportSuccess = 0
        Canceled = 1
        Err = 2
    End Enum

    Public Class StoreCertificateResponse
        Public Property Status As StoreCertificateStatus
        Public Property Filename As String = ""
        Public Property ErrorText As String = ""
    End Class

    Public Module CertificateStore
        ''' <summary>
        ''' Asks for a certificate file, loads it with Password and adds it to the store StoreName.
        ''' Answers the file's name on success, Canceled when no file was chosen, Err with the
        ''' reason when the file can't be loaded or stored.
        ''' </summary>
        Public Function StoreCertificate(ByVal StoreName As String, ByVal Password As String) As StoreCertificateResponse
            Dim r As New StoreCertificateResponse
            Using dlg As New OpenFileDialog
                dlg.Filter = "Certificate (*.pfx;*.p12;*.cer;*.crt;*.pem)|*.pfx;*.p12;*.cer;*.crt;*.pem|All files (*.*)|*.*"
                If dlg.ShowDialog() <> DialogResult.OK Then
                    r.Status = StoreCertificateStatus.Canceled
                    Return r
                End If
                r.Filename = dlg.FileName
            End Using
            Try
                Dim cert As New X509Certificate2(r.Filename, Password)
                Dim store As New X509Store(StoreName, StoreLocation.CurrentUser)
                store.Open(OpenFlags.ReadWrite)
                store.Add(cert)
                store.Close()
                r.Status = StoreCertificateStatus.CertificateImportSuccess
            Catch ex As Exception
                r.Status = StoreCertificateStatus.Err
                r.ErrorText = ex.Message
            End Try
            Return r
        End Function
    End Module

End Namespace
