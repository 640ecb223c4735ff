' Builds the notification message for one event, profile and language. It holds the template
' content for each channel and the subjects whose data fill those templates. Construction creates
' Email, SMS and Viber content, then overwrites it from GLOBAL_Notifications_Services rows that
' match the event, profile and language. The document constructor then loads an order's subjects
' and runs each channel's title and text through them, so subjects must exist before processing.
' StoreService writes one channel's edited text back to the same table and marks that content as
' stored. Database errors are logged and swallowed, which keeps whatever state was built before
' the failure.
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Notifier.Designer
    Public Class Message

        ''' <summary>
        ''' Together with Profile and Language, this forms the key of the service rows that
        ''' InitServices reads and StoreService writes.
        ''' </summary>
        Public ReadOnly Property EventID As NotificationEvents = NotificationEvents._na

        ''' <summary>
        ''' Matched against and written to the VersionID column, and -1 until the constructor sets
        ''' it.
        ''' </summary>
        Public ReadOnly Property Profile As Integer = -1

        Public ReadOnly Property Language As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA

        ''' <summary>
        ''' Keyed by subject type, so the SortedList enumerates subjects in SubjectTypes order, and
        ''' that order decides which subject's CompleteText runs first on a template. There is at
        ''' most one subject per type.
        ''' </summary>
        Public ReadOnly Property Subjects As SortedList(Of SubjectTypes, SubjectBase) = New SortedList(Of SubjectTypes, SubjectBase)

        ''' <summary>
        ''' Keyed by channel. The constructor fills Email, SMS and Viber, and StoreService looks the
        ''' channel up here, so a channel without an entry cannot be stored.
        ''' </summary>
        Public Property ChannelSpecificContent As SortedList(Of NotificationChannels, MessageContent) = New SortedList(Of NotificationChannels, MessageContent)

        Public ReadOnly Property Name As String = ""


        ''' <summary>
        ''' All three channels are seeded as disabled and empty before the database is read, so each
        ''' channel key exists even when no row matches. InitServices then reuses those entries
        ''' through ReInit instead of adding duplicates, and its False argument loads rows whether
        ''' they are enabled or not.
        ''' </summary>
        Public Sub New(EventID As NotificationEvents, Profile As Integer, Lang As ElvaLia.Culture.Languages)
            Me.EventID = EventID
            Me.Profile = Profile
            Me.Language = Lang

            Me.Name = Translation.Translator.EnumItem(EventID, Lang)

            Me.InitServiceEmail(False, "", "")
            Me.InitServiceSMS(False, "")
            Me.InitServiceViber(False, "")
            Me.InitServices(False)
        End Sub
        ''' <summary>
        ''' Subjects are loaded before processing. Each channel's ProcessedTitle and ProcessedText
        ''' are its templates with subject data substituted. For a document type that adds no
        ''' subjects, they are the templates with only the HTML stripping each channel applies.
        ''' </summary>
        Public Sub New(IDDocument As Integer, DocType As NotifiedDocument, EventID As NotificationEvents, Profile As Integer, Lang As ElvaLia.Culture.Languages)
            Me.New(EventID, Profile, Lang)
            Me.InitMessageContent(IDDocument, DocType)

            For Each C As MessageContent In Me.ChannelSpecificContent.Values
                C.ProcessTitle(Me.Subjects)
                C.ProcessText(Me.Subjects)
            Next
        End Sub

#Region "Methods init subjects"

        ''' <summary>
        ''' Each InitSubject method keeps one subject per type. An existing subject is reinitialised
        ''' in place with the new ID; otherwise a new one is added, because SortedList.Add throws on
        ''' a duplicate key.
        ''' </summary>
        Private Sub InitSubjectSystemBranch(SystemBranchID As Integer)
            If Me.Subjects.ContainsKey(SubjectTypes.SystemBranch) Then
                Me.Subjects(SubjectTypes.SystemBranch).ReInit(SystemBranchID, -1, Nothing)
            Else
                Dim S As New SubjectSystemBranch(SystemBranchID)
                Me.Subjects.Add(SubjectTypes.SystemBranch, S)
            End If
        End Sub
        Private Sub InitSubjectOrder(OrderID As Integer)
            If Me.Subjects.ContainsKey(SubjectTypes.Order) Then
                Me.Subjects(SubjectTypes.Order).ReInit(OrderID, -1, Nothing)
            Else
                Dim S As New SubjectOrder(OrderID)
                Me.Subjects.Add(SubjectTypes.Order, S)
            End If
        End Sub
        Private Sub InitSubjectOrderItem(OrderID As Integer)
            If Me.Subjects.ContainsKey(SubjectTypes.OrderItem) Then
                Me.Subjects(SubjectTypes.OrderItem).ReInit(-1, -1, Nothing)
            Else
                Dim S As New SubjectOrderItem()
                Me.Subjects.Add(SubjectTypes.OrderItem, S)
            End If
        End Sub

        Private Sub InitSubjectPartner(PartnerBranchID As Integer)
            If Me.Subjects.ContainsKey(SubjectTypes.Partner) Then
                Me.Subjects(SubjectTypes.Partner).ReInit(PartnerBranchID, -1, Nothing)
            Else
                Dim S As New SubjectPartner(PartnerBranchID)
                Me.Subjects.Add(SubjectTypes.Partner, S)
            End If
        End Sub
        ''' <summary>
        ''' The transport subject is the only one built from two IDs, the transport and the pickup
        ''' place, both passed through to ReInit or the constructor.
        ''' </summary>
        Private Sub InitSubjectTransport(TransportID As Integer, PickupPlaceID As Integer)
            If Me.Subjects.ContainsKey(SubjectTypes.Transport) Then
                Me.Subjects(SubjectTypes.Transport).ReInit(TransportID, PickupPlaceID, Nothing)
            Else
                Dim S As New SubjectTransport(TransportID, PickupPlaceID)
                Me.Subjects.Add(SubjectTypes.Transport, S)
            End If
        End Sub
        ''' <summary>
        ''' Dispatches on the document type; only a customer order loads subjects here.
        ''' </summary>
        Public Sub InitMessageContent(IDDocument As Integer, DocType As NotifiedDocument)
            Select Case DocType
                Case NotifiedDocument.CustomerOrder
                    Me.InitSubjectsByOrder(IDDocument)
                Case NotifiedDocument.IssuedInvoice
            End Select
        End Sub

        Protected Sub InitSubjectsByOrder(OrderID As Integer)
            ' A non-positive ID skips the query but still registers every subject type with -1
            ' IDs, so Subjects holds the same five entries as for a real order.
            If OrderID <= 0 Then
                Me.InitSubjectSystemBranch(-1)
                Me.InitSubjectOrder(-1)
                Me.InitSubjectOrderItem(-1)
                Me.InitSubjectPartner(-1)
                Me.InitSubjectTransport(-1, -1)

            Else
                Dim PickupPlaceID As Integer

                Try

                    Using SQL As New SQLClient.SQLCommand
                        ' Reads one row of the order table. OrderID is an Integer, so
                        ' interpolating it puts a plain number into the query.
                        SQL.CommandText = " " & vbCrLf &
                                          $"	SELECT		ID_Stredisko				SystemBranchID, " & vbCrLf &
                                          $"				ID							OrderID, " & vbCrLf &
                                          $"				ID_Prijemce					PartnerBranchID, " & vbCrLf &
                                          $"				ID_Doprava					TransportID, " & vbCrLf &
                                          $"				ID_Doprava_Poddoprava		PickupPlaceID " & vbCrLf &
                                          $"	FROM		OBJEDNAVKY		with (nolock) " & vbCrLf &
                                          $"	WHERE		ID = {OrderID} "


                        If SQL.Read Then

                            ' Each field is read with -1 as the reader's second argument and
                            ' converted through CStr and then CInt. A value that is not numeric
                            ' text throws, is caught below, and leaves only the subjects added so
                            ' far.
                            Me.InitSubjectSystemBranch(CInt(CStr(SQL.Reader("SystemBranchID", -1))))

                            Me.InitSubjectOrder(CInt(CStr(SQL.Reader("OrderID", -1))))

                            Me.InitSubjectOrderItem(CInt(CStr(SQL.Reader("OrderID", -1))))

                            Me.InitSubjectPartner(CInt(CStr(SQL.Reader("PartnerBranchID", -1))))

                            ' An order with no pickup place whose transport is a personal pick
                            ' gets the order's system branch as its pickup place. For example,
                            ' PickupPlaceID -1, a personal-pick TransportID 7 and SystemBranchID 3
                            ' give the transport subject (7, 3). A non-negative pickup place is
                            ' kept as read.
                            PickupPlaceID = CInt(CStr(SQL.Reader("PickupPlaceID", -1)))
                            If PickupPlaceID < 0 _
                                AndAlso Transportation.TransportService.PickupType(CInt(CStr(SQL.Reader("TransportID", -1)))) = Entities.TransportMethodItem.Types.PersonalPick Then _
                                PickupPlaceID = CInt(CStr(SQL.Reader("SystemBranchID", -1)))

                            Me.InitSubjectTransport(CInt(CStr(SQL.Reader("TransportID", -1))), PickupPlaceID)
                        Else
                            ' No order has this ID, so the same -1 subjects are registered as for
                            ' a non-positive ID.
                            Me.InitSubjectSystemBranch(-1)
                            Me.InitSubjectOrder(-1)
                            Me.InitSubjectOrderItem(-1)
                            Me.InitSubjectPartner(-1)
                            Me.InitSubjectTransport(-1, -1)
                        End If
                    End Using

                Catch ex As Exception
                    ' Errors are only logged. Subjects added before the failure stay, so Subjects
                    ' can end up with fewer than five entries.
                    Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                End Try
            End If
        End Sub

#End Region

#Region "Methods init notif. services"

        ''' <summary>
        ''' Email is the only channel whose title is kept; SMS and Viber pass an empty title to
        ''' ReInit. ReInit also sets the previous values, so content loaded here counts as stored.
        ''' </summary>
        Private Sub InitServiceEmail(Enabled As Boolean, Text As String, Title As String)
            If Me.ChannelSpecificContent.ContainsKey(NotificationChannels.Email) Then
                Me.ChannelSpecificContent(NotificationChannels.Email).ReInit(Enabled, Text, Title)
            Else
                Dim S As New ServiceEmail(Enabled, Text, Title)
                Me.ChannelSpecificContent.Add(NotificationChannels.Email, S)
            End If
        End Sub
        Private Sub InitServiceSMS(Enabled As Boolean, Text As String)
            If Me.ChannelSpecificContent.ContainsKey(NotificationChannels.SMS) Then
                Me.ChannelSpecificContent(NotificationChannels.SMS).ReInit(Enabled, Text, "")
            Else
                Dim S As New MessageContentSMS(Enabled, Text)
                Me.ChannelSpecificContent.Add(NotificationChannels.SMS, S)
            End If
        End Sub
        Private Sub InitServiceViber(Enabled As Boolean, Text As String)
            If Me.ChannelSpecificContent.ContainsKey(NotificationChannels.Viber) Then
                Me.ChannelSpecificContent(NotificationChannels.Viber).ReInit(Enabled, Text, "")
            Else
                Dim S As New MessageContentSMS(Enabled, Text)
                Me.ChannelSpecificContent.Add(NotificationChannels.Viber, S)
            End If
        End Sub

        ''' <summary>
        ''' With EnabledOnly, a filter on Enabled is appended to the query; otherwise rows load
        ''' whatever their state. Each row is routed by ServiceID to its channel, with text and
        ''' title trimmed and Enabled true only for the value 1. Unknown service IDs are ignored,
        ''' and when several rows share a channel the last one read wins.
        ''' </summary>
        Protected Sub InitServices(EnabledOnly As Boolean)
            Try
                Using SQL As New SQLClient.SQLCommand
                    SQL.CommandText = " " & vbCrLf &
                                      $"	SELECT		ID, " & vbCrLf &
                                      $"				ServiceID, " & vbCrLf &
                                      $"				Enabled, " & vbCrLf &
                                      $"				Text, " & vbCrLf &
                                      $"				Title " & vbCrLf &
                                      $"	FROM		GLOBAL_Notifications_Services		with (nolock) " & vbCrLf &
                                      $"	WHERE		EventID = {CInt(Me.EventID)} " & vbCrLf &
                                      $"			AND VersionID = {Me.Profile} " & vbCrLf &
                                      $"			AND LanguageID = {CInt(Me.Language)} " & vbCrLf &
                                      $"	{If(EnabledOnly, " AND Enabled = 1", "")} "
                    While SQL.Read
                        Select Case CInt(CStr(SQL.Reader("ServiceID", -1)))
                            Case NotificationChannels.Email : Me.InitServiceEmail((CInt(CStr(SQL.Reader("Enabled", 0))) = 1), CStr(SQL.Reader("Text", "")).Trim, CStr(SQL.Reader("Title", "")).Trim)
                            Case NotificationChannels.SMS : Me.InitServiceSMS((CInt(CStr(SQL.Reader("Enabled", 0))) = 1), CStr(SQL.Reader("Text", "")).Trim)
                            Case NotificationChannels.Viber : Me.InitServiceViber((CInt(CStr(SQL.Reader("Enabled", 0))) = 1), CStr(SQL.Reader("Text", "")).Trim)
                        End Select
                    End While
                End Using
            Catch ex As Exception
                ' Channels keep whatever they held before the failing row.
                Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' In one batch, updates the row for this event, profile, language and channel if it
        ''' exists, and inserts it otherwise. Text and title go in as NVarChar parameters, so their
        ''' content is never spliced into the SQL.
        ''' </summary>
        Public Sub StoreService(Channel As NotificationChannels)
            Try
                Using SQL As New SQLClient.SQLCommand
                    SQL.CommandText = " " & vbCrLf &
                                      $"	IF EXISTS (SELECT * FROM GLOBAL_Notifications_Services with (nolock) WHERE EventID = {CInt(Me.EventID)} AND VersionID = {Me.Profile} AND LanguageID = {CInt(Me.Language)} AND ServiceID = {CInt(Channel)}) " & vbCrLf &
                                      $"		BEGIN " & vbCrLf &
                                      $"			UPDATE		GLOBAL_Notifications_Services " & vbCrLf &
                                      $"			SET			Text = @Text, " & vbCrLf &
                                      $"						Title = @Title " & vbCrLf &
                                      $"			WHERE		EventID = {CInt(Me.EventID)} " & vbCrLf &
                                      $"					AND VersionID = {Me.Profile} " & vbCrLf &
                                      $"					AND LanguageID = {CInt(Me.Language)} " & vbCrLf &
                                      $"					AND ServiceID = {CInt(Channel)} " & vbCrLf &
                                      $"		END " & vbCrLf &
                                      $"	ELSE " & vbCrLf &
                                      $"		BEGIN " & vbCrLf &
                                      $"			INSERT INTO		GLOBAL_Notifications_Services " & vbCrLf &
                                      $"							(EventID, VersionID, LanguageID, ServiceID, Text, Title) " & vbCrLf &
                                      $"			VALUES			({CInt(Me.EventID)}, {Me.Profile}, {CInt(Me.Language)}, {CInt(Channel)}, @Text, @Title) " & vbCrLf &
                                      $"		END " & vbCrLf &
                                      $"	 "
                    ' Indexing throws KeyNotFoundException for a channel with no content entry.
                    ' The Catch logs it before the command reaches the database.
                    SQL.AddParameter("@Text", SqlDbType.NVarChar, Me.ChannelSpecificContent(Channel).Text)
                    SQL.AddParameter("@Title", SqlDbType.NVarChar, Me.ChannelSpecificContent(Channel).Title)

                    SQL.ExecuteNonQuery()

                    ' Runs only after the command succeeds. On an error the content keeps
                    ' reporting IsStored as False, which shows the caller that the save did not
                    ' happen.
                    Me.ChannelSpecificContent(Channel).Stored()

                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            End Try
        End Sub

#End Region

    End Class
End Namespace
