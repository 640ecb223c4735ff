' Works through pending rows of NOTIFIER_Statuses and sends customer-order notifications by email
' and SMS. Process counts the pending rows for progress reporting, then reads them in one of two
' ways: the highest pending status per document, or every pending status ordered by EvaluateDate.
' Each row is checked against the profile loaded at the start of the run. Rows the profile rejects
' are marked Skipped, and customer orders are passed to NotifyOrder. NotifyOrder collects
' recipients, renders a Designer.Message, sends it, and records History. UpdateStatus writes the
' outcome back to the table. In last-status mode, a Notified outcome also retires older pending
' statuses of the same document.
Imports Ixleza.ERP.Communication.Email
Imports Ixleza.ERP.Communication.SMS
Imports Ixleza.ERP.Documents.Orders
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Events
Imports Ixleza.ERP.Notifier
Imports Ixleza.ERP.Notifier.Designer
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Users
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data
Imports Ixleza.ElvaLia.SQLClient

Namespace Notifier
Public Class Service
    Inherits Processing.ProcessAsyncEx
    ''' <summary>
    ''' Set once in the constructor. It supplies the profile ID, the last-status mode, the debug and
    ''' copy recipients, the channel switches and the SMS service settings.
    ''' </summary>
    Public ReadOnly Property Configuration As ServiceParams
    ''' <summary>
    ''' Filled at the start of Process and read only by the filters there. NotifyOrder relies on
    ''' Configuration instead.
    ''' </summary>
    Dim Profile As Profile = Nothing
    Sub New(p As ServiceParams)
        MyBase.New(True, "Odeslání notifikací", True, Processing.PerformanceImpact.low)
        Configuration = p
    End Sub
    Protected Overrides Sub Process()
        Try
            ' Every filter below depends on this profile. If loading fails, control goes to the
            ' catch and no rows are processed in this run.
            Profile = Profile.Load(Configuration.IDProfile)
            Dim errors As New SortedList(Of String, Integer)
            Using SQL = New SQLCommand
                If Configuration.LastStatusOnly Then
                    ' The count mirrors the read query so the progress total matches the rows
                    ' returned. In last-status mode, a document with pending statuses 2 and 4
                    ' counts once.
                    SQL.CommandText = "SELECT count(*) FROM (SELECT Max(IDStatus) as IDStatus FROM NOTIFIER_Statuses WHERE Notified = " & NotificationResults.NotNotified & " GROUP BY IDDocument,IDDocumentType) Statuses  "
                Else
                    SQL.CommandText = "SELECT count(*) FROM NOTIFIER_Statuses WHERE Notified = " & NotificationResults.NotNotified & " "
                End If
                Dim AllItems = SQL.ScalarInt32(0)
                Dim x As Integer = 0
                If Configuration.LastStatusOnly Then
                    ' The highest pending IDStatus of each document and type stands in for its
                    ' latest status. This query has no ORDER BY.
                    SQL.CommandText = "SELECT max(IDStatus) as IDStatus, IDDocument,IDDocumentType FROM NOTIFIER_Statuses WHERE Notified = " & NotificationResults.NotNotified & " GROUP BY IDDocument,IDDocumentType "
                Else
                    ' Every pending status is handled, oldest EvaluateDate first.
                    SQL.CommandText = "SELECT IDStatus, IDDocument,IDDocumentType FROM NOTIFIER_Statuses WHERE Notified = " & NotificationResults.NotNotified & " ORDER BY EvaluateDate Asc "
                End If
                While SQL.Read
                    ' Cancellation is checked before each row. Rows not reached stay NotNotified
                    ' and are read again on the next run.
                    If CancelPending Then Exit While
                    Dim IDDocument As Integer = SQL.ReadInt32("IDDocument", -1)
                    Dim DocumentType As NotifiedDocument = SQL.Reader("IDDocumentType")
                    ' The IDStatus column is used directly as the NotificationEvents value that
                    ' the profile lists are matched against.
                    Dim EventID As NotificationEvents = SQL.ReadInt32("IDStatus", -1)
                    ' A filtered row is marked Skipped so the next run's queries no longer return
                    ' it.
                    If Profile.Events.Contains(EventID) = False Then
                        AppendLog("Event disabled in the selected profile.")
                        Call UpdateStatus(IDDocument, DocumentType, EventID, NotificationResults.Skipped)
                        Continue While
                    End If
                    If Profile.PresetEvents.Contains(EventID) = False Then
                        AppendLog("Event inactive in the selected profile.")
                        Call UpdateStatus(IDDocument, DocumentType, EventID, NotificationResults.Skipped)
                        Continue While
                    End If
                    If Profile.RestrictTransports Then
                        AppendLog("Transport restriction enabled in the selected profile.")
                        ' The transport is looked up on the customer order by document ID. A row
                        ' is kept only when that transport is in the profile's list.
                        If Profile.TransportIDs.Contains(Documents.Orders.Customer.Order.IDTransport(IDDocument)) = False Then
                            AppendLog("Transport disabled in the selected profile.")
                            Call UpdateStatus(IDDocument, DocumentType, EventID, NotificationResults.Skipped)
                            Continue While
                        End If
                    End If
                    If Profile.RestrictDocumentSource Then
                        AppendLog("Document source restriction enabled in the selected profile.")
                        Dim UID = Documents.Orders.Customer.Order.IDUserCreated(IDDocument)
                        Dim Source As NotificationDocumentSource = NotificationDocumentSource._NA
                        ' Non-system users map to SystemUser. System users map by their
                        ' ID, and unlisted IDs become Other.
                        If User.IsSystem(UID) Then
                            ' For example, a creator equal to SystemUserList.PartnerEDI2 maps to
                            ' EDI, and a system user not listed here maps to Other.
                            Select Case UID
                                Case SystemUserList.Eshop, SystemUserList.Company
                                    Source = NotificationDocumentSource.Eshop
                                Case SystemUserList.PartnerEDI, SystemUserList.PartnerEDI2
                                    Source = NotificationDocumentSource.EDI
                                Case SystemUserList.API, SystemUserList.NxDEI
                                    Source = NotificationDocumentSource.API
                                Case Else
                                    Source = NotificationDocumentSource.Other
                            End Select
                        Else
                            Source = NotificationDocumentSource.SystemUser
                        End If
                        If Profile.DocumentSources.Contains(Source) = False Then
                            AppendLog("Document source disabled in the selected profile.")
                            Call UpdateStatus(IDDocument, DocumentType, EventID, NotificationResults.Skipped)
                            Continue While
                        End If
                    End If
                    ' Only a True result changes the row. Otherwise the row stays NotNotified and
                    ' is picked up again on a later run.
                    Dim success As Boolean = False
                    Select Case DocumentType
                        Case NotifiedDocument.CustomerOrder
                            ' False is passed so that the status update happens once, below,
                            ' rather than inside NotifyOrder as well.
                            success = NotifyOrder(SQL.Reader("IDDocument"), EventID, False)
                        Case NotifiedDocument.IssuedInvoice
                    End Select
                    If success Then
                        UpdateStatus(IDDocument, DocumentType, EventID, NotificationResults.Notified)
                    End If
                    ' Rows that hit Continue While above never reach this line, so x counts only
                    ' rows that got this far.
                    ReportProgress(AllItems, x, ERP.Culture.Translation.Translator.TranslateObject("Odesílání notifikací"))
                    x += 1
                End While
            End Using
        Catch ex As Exception
            ' Any exception ends the whole run. Rows after the failing one remain pending.
            Call ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Sends one order's notification for one event on every enabled channel. The result is True
    ''' whenever the method finishes without an exception, even if individual sends fail, because
    ''' send results are only logged. UpdateStatus lets callers outside Process mark the status row
    ''' themselves.
    ''' </summary>
    Public Function NotifyOrder(ID As Integer, EventID As NotificationEvents, UpdateStatus As Boolean) As Boolean
        Try
            AppendLog(Documents.Orders.Order.Text(ID, True, True) & ", STATUS: " & EventID.ToString)
            Dim mails As New List(Of String), phones As New List(Of String)
            ' Debug mode replaces the order's own contacts with the configured debug recipients.
            If Configuration.DebugModeEnabled Then
                AppendLog("------ DEBUG MODE ENABLED -------")
                mails.Add(Configuration.DebugModeEmails)
                phones.Add(Configuration.DebugModePhoneNo)
            Else
                Using sql As New SQLCommand
                    sql.CommandText = "SELECT PRJ_Email, PRJ_Telefon FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID
                    If sql.Read Then
                        Dim email As String = sql.Reader("PRJ_Email", "")
                        If email.Contains(",") Then
                            For Each m As String In email.Split(","c)
                                If m.Length > 3 And m.Contains("@") Then
                                    mails.Add(m)
                                End If
                            Next
                        ElseIf email.Contains(";") Then
                            For Each m As String In email.Split(";"c)
                                If m.Length > 3 And m.Contains("@") Then
                                    mails.Add(m)
                                End If
                            Next
                        Else
                            mails.Add(email)
                        End If
                        Dim phone As String = sql.Reader("PRJ_Telefon", "")
                        ' Phone numbers follow the same splitting rules, except that a split entry
                        ' must be at least six characters long and there is no content check.
                        If phone.Contains(",") Then
                            For Each p As String In phone.Split(","c)
                                If p.Length >= 6 Then
                                    phones.Add(p)
                                End If
                            Next
                        ElseIf phone.Contains(";") Then
                            For Each p As String In phone.Split(";"c)
                                If p.Length >= 6 Then
                                    phones.Add(p)
                                End If
                            Next
                        Else
                            phones.Add(phone)
                        End If
                    End If
                End Using
            End If

            ' Copy recipients are added after the list is built, so they receive every message, in
            ' debug mode too.
            If Configuration.SendCopyEnabled Then
                mails.Add(Configuration.SendCopyEmails)
                phones.Add(Configuration.SendCopyPhoneNo)
            End If

            Dim PID As Integer = Documents.Orders.Order.PartnerID(ID)
            ' The partner's notification setting supplies the language the message is rendered in.
            Dim Notifier As Partners.Customer.PartnerNotificationSetting = Partners.Customer.NotifierConfiguration(PID)
            Dim Message = New Designer.Message(ID, NotifiedDocument.CustomerOrder, EventID, Configuration.IDProfile, Notifier.Language)
            ' The partner's country provides the phone prefix that each SMS is built with.
            Dim Country = Partner.Country(PID)
            'Odeslani emailu
            If Configuration.SendEmail Then
                AppendLog("Sending emails (" & mails.Count & " recipients in total) started.")
                ' If the channel content is missing or blank, a warning is logged and nothing is
                ' sent for that channel. The method still returns True.
                If Message.ChannelSpecificContent.ContainsKey(NotificationChannels.Email) Then
                    Dim body As String = Message.ChannelSpecificContent(NotificationChannels.Email).ProcessedText
                    Dim title As String = Message.ChannelSpecificContent(NotificationChannels.Email).ProcessedTitle
                    If body.Trim.Length > 0 Then
                        For Each m In mails
                            Dim T As New Communication.Email.Message
                            Dim status As Boolean
                            With T
                                .Recipient = m
                                .Subject = title
                                .Content = body
                            End With
                            ' The send result only affects the log line. History is saved for
                            ' every recipient whether or not the send succeeded.
                            status = Communication.Email.Email.SendMessage(T)
                            AppendLog("Send email to: " & m & " " & If(status, " succeeded.", "failed."))
                            History.Save(ID, NotifiedDocument.CustomerOrder, EventID, NotificationChannels.Email, Nothing, m, T.Subject, T.Content)
                        Next
                    Else
                        AppendLog("WARNING: Message content for the specified event not set")
                    End If
                Else
                    AppendLog("WARNING: Message content not set")
                End If
                AppendLog("Sending emails finished.")
            End If
            If Configuration.SendSMS Then
                AppendLog("Sending SMS messages (" & phones.Count & " recipients in total) started.")
                If Message.ChannelSpecificContent.ContainsKey(NotificationChannels.SMS) Then
                    Dim body As String = Message.ChannelSpecificContent(NotificationChannels.SMS).ProcessedText
                    If body.Trim.Length > 0 Then
                        For Each p In phones
                            ' A new SMS service is created and disposed for each recipient.
                            Using smsService As New Communication.SMS.Service(Configuration.SMSService)
                                Dim T As Communication.SMS.Message = New Communication.SMS.Message(Country.PhonePrefix, p, body)
                                Dim response = smsService.Send(T)
                                AppendLog("Send SMS to: " & p & " " & response.StatusCode.ToString)
                                ' The title is saved empty because an SMS has no subject.
                                History.Save(ID, NotifiedDocument.CustomerOrder, EventID, NotificationChannels.SMS, Nothing, p, "", body)
                            End Using
                        Next
                    Else
                        AppendLog("WARNING: Message content for the specified event not set")
                    End If
                Else
                    AppendLog("WARNING: Message content not set")
                End If
                AppendLog("Sending SMS messages finished.")
            End If
            If UpdateStatus Then
                Call Me.UpdateStatus(ID, NotifiedDocument.CustomerOrder, EventID, NotificationResults.Notified)
            End If
            Return True
        Catch ex As Exception
            ' Returning False leaves the status row NotNotified when it is called from Process.
            Call ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Writes the result and the current date to the exact row matched by document, type and
    ''' status. In last-status mode, a Notified result also marks lower pending status IDs of the
    ''' same document as Skipped. For example, with pending statuses 2 and 4, notifying 4 turns 2
    ''' into Skipped. A Skipped result does not cascade, so the next last-status run picks the
    ''' next-highest pending status.
    ''' </summary>
    Private Sub UpdateStatus(IDDocument As Integer, DocType As NotifiedDocument, EventID As NotificationEvents, Result As NotificationResults)
        Using SQL As New SQLCommand
            SQL.CommandText = "UPDATE NOTIFIER_Statuses SET Notified=" & CInt(Result) & ", NotifiedDate = GetDate() WHERE IDDocument=" & IDDocument & " AND IDDocumentType=" & DocType & " AND IDStatus=" & EventID
            SQL.ExecuteNonQuery(3)

            If Result = NotificationResults.Notified And Configuration.LastStatusOnly Then
                If Configuration.LastStatusOnly Then
                    SQL.CommandText = "UPDATE NOTIFIER_Statuses SET Notified = " & NotificationResults.Skipped & " WHERE IDStatus < " & EventID & " And Notified = " & NotificationResults.NotNotified & " And IDDocument=" & IDDocument & " And IDDocumentType=" & DocType & ""
                    SQL.ExecuteNonQuery(3)
                End If
            End If
            AppendLog("Document status updated.")
        End Using
    End Sub
End Class
End Namespace
