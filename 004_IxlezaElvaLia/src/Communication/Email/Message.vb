' Carries one outgoing email's addresses, subject, body, timeout and attachment sources for
' Email.Send, which reads them and rewrites the address and attachment text fields in place.
Imports System.Collections.Generic
Imports System.Net.Mail

Namespace Communication.Email
Public MustInherit Class Message
    Public Property Sender() As SMTP = Nothing
    Public Property IDPartnerCRM() As Integer = -1
    '---------------------------------------------
    Public Property SMTPServer() As String = ""
    Public Property Recipient() As String = ""
    Public Property ReplyTo() As String = ""
    Public Property RecipientCopy() As String = ""
    Public Property Subject() As String = ""
    ''' <summary>
    ''' Seconds; Send multiplies it by 1000 for MailKit's millisecond timeout.
    ''' </summary>
    Public Property ConnectTimeout() As Integer = 30
    Public Property Content() As String = ""

    ''' sprava muze obsahovat prilohu prilohu
    Public Property AttachmentFileNames() As New AttachmentList
    Public Property AttachmentFiles() As New List(Of Attachment)
    Public Property AttachmentText() As String = ""

    ''' sprava muze obsahovat prilohu kterou bude generovat server
    Public Property PrintReportID() As Integer = -1
    Public Property TaskSetID() As Integer = -1
    Public Property LicenseID() As Integer = -1
    Public Property Source() As MessageSource = MessageSource._NA
End Class
End Namespace
