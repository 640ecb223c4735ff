' Records one marketing-consent confirmation: its ID, when it was given, the originating IP and
' the request headers, all set by the constructor.
Namespace Entities
Public Class GDPRMarketingPurposesConfirmation

    Public Property ID As Integer
    Public Property ConfirmationDate As DateTime
    Public Property FromIP As String
    Public Property Headers As String

    Public Sub New(id As Integer, confirmationDate As Date, fromIP As String, headers As String)
        Me.ID = id
        Me.ConfirmationDate = confirmationDate
        Me.FromIP = fromIP
        Me.Headers = headers
    End Sub

End Class
End Namespace
