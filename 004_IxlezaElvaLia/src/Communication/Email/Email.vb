' Builds a MimeMessage from a Message and sends it over SMTP with MailKit, recording the outcome
' in SentInfo when one is set. Send turns commas in the address and attachment fields into
' semicolons, parses each entry, and attaches files from disk and in-memory attachments. It then
' connects, authenticates if credentials are given, and sends. Any exception becomes a False
' result, and SentInfo is saved in Finally on both outcomes. IsHTML decides whether Content
' becomes the HTML or the plain-text body.
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Linq
Imports MailKit
Imports MailKit.Net
Imports MimeKit
Imports MailKit.Net.Smtp
Imports System.IO
Imports System.Net.Security
Imports System.Net.Mail
Imports System.Security.Cryptography.X509Certificates
Imports MailKit.Security
Imports System.Threading
Imports System.Text.RegularExpressions

Namespace Communication.Email
Public MustInherit Class Email
    ''' <summary>
    ''' Set by derived classes; when Nothing, Send skips all status updates, attachment counting and
    ''' saving.
    ''' </summary>
    Protected Property SentInfo() As SentInfo = Nothing

    ''' <summary>
    ''' Odesilani emailu
    ''' </summary>
    ''' <param name="Msg"></param>
    ''' <returns>True v pripade uspechu jinak false (na vystupu mohou byt chyby v promenne Error</returns>

    Protected Function Send(Msg As Message) As Boolean
        Return Send(Msg, MailPriority.Normal)
    End Function

    ''' <summary>
    ''' Returns True only after Client.Send completes. Any exception, including one from a Nothing
    ''' text field on Msg, yields False with the exception text in SentInfo.ErrorText.
    ''' </summary>
    Protected Function Send(Msg As Message, Priority As MailPriority) As Boolean
        Try

            Using Client As New MailKit.Net.Smtp.SmtpClient

                Dim m As New MimeMessage

                m.From.Add(InternetAddress.Parse(Msg.Sender.SMTPServerMailFrom))

                ' The normalised value is written back into Msg. Entries that fail to parse are
                ' dropped silently, and an empty value falls back to the sender address.
                Msg.ReplyTo = Msg.ReplyTo.Replace(",", ";")
                If String.IsNullOrWhiteSpace(Msg.ReplyTo) Then
                    m.ReplyTo.Add(InternetAddress.Parse(Msg.Sender.SMTPServerMailFrom))
                Else
                    For Each address As String In Msg.ReplyTo.Split(";"c)
                        If address.Length > 0 Then
                            Try
                                m.ReplyTo.Add(InternetAddress.Parse(address))
                            Catch
                            End Try
                        End If
                    Next
                End If
                m.Subject = Msg.Subject
                Select Case Priority
                    Case MailPriority.High
                        m.Priority = MimeKit.MessagePriority.Urgent
                    Case MailPriority.Low
                        m.Priority = MimeKit.MessagePriority.NonUrgent
                    Case MailPriority.Normal
                        m.Priority = MimeKit.MessagePriority.Normal
                End Select

                Dim bodyBuilder As New BodyBuilder

                ' A body that IsHTML accepts goes out as HTML only, with no plain-text
                ' alternative.
                Select Case IsHTML(Msg.Content)
                    Case False
                        bodyBuilder.TextBody = Msg.Content

                    Case True
                        bodyBuilder.HtmlBody = Msg.Content

                End Select

                Msg.Recipient = Msg.Recipient.Replace(",", ";")

                ' Splitting on ';' yields empty strings for doubled or trailing separators, so
                ' "a@x;;b@x;" gives two addresses; an unparsable entry is dropped without error.
                For Each paddress As String In Msg.Recipient.Split(";"c)
                    If paddress.Length > 0 Then
                        Try
                            m.To.Add(InternetAddress.Parse(paddress))
                        Catch
                        End Try
                    End If

                Next

                Msg.RecipientCopy = Msg.RecipientCopy.Replace(",", ";")

                For Each paddress As String In Msg.RecipientCopy.Split(";"c)
                    If paddress.Length > 0 Then
                        Try
                            m.Cc.Add(InternetAddress.Parse(paddress))
                        Catch
                        End Try
                    End If
                Next

                If Msg.AttachmentText Is Nothing Then
                    Msg.AttachmentText = New String("")
                End If
                Msg.AttachmentText = Msg.AttachmentText.Replace(",", ";")
                Dim File As String = Msg.AttachmentText

                ' AttachmentText wins: the AttachmentFileNames paths are used only when
                ' AttachmentText is empty, never both.
                If File.Length = 0 And Msg.AttachmentFileNames.ComaSeparatedPaths.Length > 0 Then
                    File = Msg.AttachmentFileNames.ComaSeparatedPaths
                End If
                If File.Length > 0 Then
                    Dim Files As List(Of String) = New List(Of String)(File.Split(";"c))

                    For Each pFile As String In Files
                        If pFile.Length > 0 Then
                            ' Missing files are skipped without error, and only files found are
                            ' counted in NumberOfAttachments.
                            If System.IO.File.Exists(pFile) Then
                                bodyBuilder.Attachments.Add(pFile)
                                If SentInfo IsNot Nothing Then
                                    SentInfo.NumberOfAttachments += 1
                                End If
                            End If
                        End If
                    Next
                End If

                If Msg.AttachmentFiles IsNot Nothing Then
                    For Each attachment In Msg.AttachmentFiles
                        Using attachmentStream = New MemoryStream()
                            ' The stream is copied into memory from its current position, and its
                            ' media type is reparsed as a MimeKit ContentType.
                            attachment.ContentStream.CopyTo(attachmentStream)
                            bodyBuilder.Attachments.Add(attachment.Name, attachmentStream.ToArray(), ContentType.Parse(attachment.ContentType.MediaType))
                            If SentInfo IsNot Nothing Then
                                SentInfo.NumberOfAttachments += 1
                            End If
                        End Using
                    Next
                End If


                ' Runs after both kinds of attachment are added, so RFC 2047 encoding of
                ' disposition parameters such as the file name covers them all.
                For Each msgAttachment In bodyBuilder.Attachments
                    For Each par In msgAttachment.ContentDisposition.Parameters
                        par.EncodingMethod = ParameterEncodingMethod.Rfc2047
                    Next

                Next
                m.Body = bodyBuilder.ToMessageBody
                m.Body.ContentType.CharsetEncoding = System.Text.Encoding.UTF8

                ' The certificate is accepted only when the platform reports no SSL policy errors;
                ' revocation is not checked.
                Client.ServerCertificateValidationCallback = Function(mysender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) policyErrors = SslPolicyErrors.None
                Client.CheckCertificateRevocation = False
                ' ConnectTimeout is in seconds and MailKit expects milliseconds, so the default 30
                ' becomes 30000.
                Client.Timeout = Msg.ConnectTimeout * 1000

                ' SSL maps to Auto, which lets MailKit choose by port. Port 465 gets SSL on
                ' connect; other ports use STARTTLS when the server offers it. STARTTLS on a port
                ' other than 465 is required.
                If Msg.Sender.SMTPStartTLS And Msg.Sender.SMTPServerPort <> 465 Then
                    Client.Connect(Msg.Sender.SMTPServer, Msg.Sender.SMTPServerPort, SecureSocketOptions.StartTls)
                ElseIf Msg.Sender.SMTPUseSSL Or Msg.Sender.SMTPStartTLS Then
                    Client.Connect(Msg.Sender.SMTPServer, Msg.Sender.SMTPServerPort, SecureSocketOptions.Auto)
                Else
                    Client.Connect(Msg.Sender.SMTPServer, Msg.Sender.SMTPServerPort, SecureSocketOptions.None)
                End If

                ' Both login and password must be non-empty; if either is blank, the message is
                ' sent unauthenticated.
                If Msg.Sender.SMTPServerLogin.Length > 0 And Msg.Sender.SMTPServerPass.Length > 0 Then
                    Client.Authenticate(Msg.Sender.SMTPServerLogin, Msg.Sender.SMTPServerPass)
                End If

                Client.Send(m)

                If SentInfo IsNot Nothing Then
                    SentInfo.IsSent = True
                End If
                If SentInfo IsNot Nothing Then
                    SentInfo.ErrorText = ""
                End If
                Return True
            End Using
        Catch exc As Exception
            If SentInfo IsNot Nothing Then
                SentInfo.IsSent = False
            End If
            If SentInfo IsNot Nothing Then
                SentInfo.ErrorText = exc.ToString
            End If
            Return False
        Finally
            ' Runs after success and failure alike, so the saved record holds IsSent, ErrorText
            ' and the attachment count reached so far.
            If SentInfo IsNot Nothing Then
                SentInfo.SaveEmailSentInfo()
            End If
        End Try
    End Function

    ''' <summary>
    ''' True when some tag is later closed by a tag of the same name on the same line:
    ''' "&lt;p&gt;hi&lt;/p&gt;" matches, but "a &lt; b" and a lone "&lt;br&gt;" do not. '.' does not
    ''' cross line breaks here. A Nothing argument makes IsMatch throw, which the Catch turns into
    ''' False.
    ''' </summary>
    Public Shared Function IsHTML(Data As String) As Boolean
        Try
            Return New Regex("<\s*([^ >]+)[^>]*>.*?<\s*/\s*\1\s*>").IsMatch(Data)
        Catch
            Return False
        End Try
    End Function

End Class
End Namespace
