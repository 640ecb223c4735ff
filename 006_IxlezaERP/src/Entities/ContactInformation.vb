' Carries a party's e-mail, phone, fax and web address as plain strings, with no validation.
Namespace Entities
Public Class ContactInformation

#Region "Properties"
    Public Property Email As String
    Public Property PhoneNumber As String
    Public Property PhoneNumber2 As String
    Public Property FaxNumber As String
    Public Property WebAddress As String
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets only e-mail and the first phone; the other fields stay Nothing.
    ''' </summary>
    Public Sub New(ByVal email As String, ByVal phoneNumber As String)
        Me.Email = email
        Me.PhoneNumber = phoneNumber
    End Sub
#End Region

End Class
End Namespace
