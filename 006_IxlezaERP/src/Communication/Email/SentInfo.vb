' Records each sending attempt as one GLOBAL_Email_History row. Email.SendMessage creates an
' instance from the message before sending. The constructor hands the message to the ElvaLia base
' class. SaveEmailSentInfo overrides the base method and inserts the sender, recipient, subject,
' body, attachment count, sent flag, error text, and the partner, report, task set, licence and
' session user IDs.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Communication
Imports Ixleza.ElvaLia.SQLClient

Namespace Communication.Email
''' <summary>
''' Misc informatin about email sending.
''' </summary>
Public Class SentInfo
    Inherits ElvaLia.Communication.Email.SentInfo

    Public Sub New(Msg As Message)
        MyBase.New(Msg)
    End Sub

    ''' <summary>
    ''' Zapise informace o odeslani emailu.
    ''' </summary>
    Public Overrides Sub SaveEmailSentInfo()
        Try
            Using cmd As New SQLCommand
                ' Unlike the other SQL in these classes, every value goes in as a typed parameter.
                cmd.CommandText = "
  INSERT INTO     GLOBAL_Email_History(SendingDate, Source, PartnerID, EmailFrom, EmailRecipient, EmailSubject, EmailContent, NumberOfAttachments, IsSent, ErrorText, PrintReportID, TaskSetID, LicenseID, UserID) 
  VALUES          (@SendingDate, @Source, @PartnerID, @EmailFrom, @EmailRecipient, @EmailSubject, @EmailContent, @NumberOfAttachments, @IsSent, @ErrorText, @PrintReportID, @TaskSetID, @LicenseID, @UserID) "
                ' SendingDate comes from the application machine's clock, while History.Clear and
                ' ClearContent compare it with the database server's GetDate.
                cmd.AddParameter("@SendingDate", SqlDbType.DateTime, DateTime.Now)
                cmd.AddParameter("@Source", SqlDbType.Int, Msg.Source)
                cmd.AddParameter("@PartnerID", SqlDbType.Int, Msg.IDPartnerCRM)
                ' Msg.Sender must be set; Email.SendMessage fills it when missing. Sender,
                ' recipient and subject go through CorrectSQLStringRaw with a limit of 150, while
                ' content and error text are passed as they are.
                cmd.AddParameter("@EmailFrom", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLStringRaw(Msg.Sender.SMTPServerMailFrom, 150))
                cmd.AddParameter("@EmailRecipient", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLStringRaw(Msg.Recipient, 150))
                cmd.AddParameter("@EmailSubject", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLStringRaw(Msg.Subject, 150))
                cmd.AddParameter("@EmailContent", SqlDbType.NVarChar, Msg.Content)
                cmd.AddParameter("@NumberOfAttachments", SqlDbType.Int, NumberOfAttachments)
                ' The Boolean is stored as 1 or 0 in an Int column.
                cmd.AddParameter("@IsSent", SqlDbType.Int, IIf(IsSent = True, 1, 0))
                cmd.AddParameter("@ErrorText", SqlDbType.NVarChar, ErrorText)
                cmd.AddParameter("@PrintReportID", SqlDbType.Int, Msg.PrintReportID)
                cmd.AddParameter("@TaskSetID", SqlDbType.Int, Msg.TaskSetID)
                cmd.AddParameter("@LicenseID", SqlDbType.Int, Msg.LicenseID)
                ' Needs a session with a logged-in user.
                cmd.AddParameter("@UserID", SqlDbType.Int, Session.Info.User.ID)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' A failed history write is only logged and is not reported back to the sending code.
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
End Class
End Namespace
