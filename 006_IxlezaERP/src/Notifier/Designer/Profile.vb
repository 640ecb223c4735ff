' Loads, creates, saves and deletes notification profiles. Each profile is a row in
' GLOBAL_Notifications_Versions plus child rows in the languages, events, transports and
' document-source tables, keyed by VersionID. LoadVersions and Load read the header row, then call
' the private loaders to fill each list. Save updates the header through parameters, then syncs
' each list with a Store routine that deletes rows missing from the list and inserts the new ones.
' ID -1 marks the default profile, which is built in code rather than read from the versions
' table, and whose languages and events come from child rows with VersionID -1. The public methods
' log errors and swallow them, while the private loaders log and rethrow.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Database
Imports System.Reflection
Imports Ixleza.ElvaLia

Namespace Notifier.Designer
    Public Class Profile

        ''' <summary>
        ''' -1 is both the default profile's key and the ID of the empty Profile that Load returns
        ''' when no row is found or a failure occurs.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property Name As String = ""
        Public Property Archived As Boolean = False

        ''' <summary>
        ''' Save makes the stored child rows for this ID match each list exactly, so any entry
        ''' removed here is deleted from its table on the next save.
        ''' </summary>
        Public Property Languages As New List(Of Languages)
        Public Property Events As New List(Of NotificationEvents)
        ''' <summary>
        ''' Filled only from event rows with IsPreset = 1. On save it only sets IsPreset on entries
        ''' of Events, so a preset that is not also in Events is not stored.
        ''' </summary>
        Public Property PresetEvents As New List(Of NotificationEvents)
        Public Property TransportIDs As New List(Of Integer)
        ''' <summary>
        ''' Stored as 1 or 0 in the header row and saved separately from TransportIDs; nothing here
        ''' checks the two against each other.
        ''' </summary>
        Public Property RestrictTransports As Boolean = False
        Public Property DocumentSources As New List(Of NotificationDocumentSource)
        Public Property RestrictDocumentSource As Boolean = False

        ''' <summary>
        ''' Returns profiles keyed and sorted by ID. Each True flag adds one query per profile for
        ''' that child table, so loading only headers costs a single query for the whole table.
        ''' </summary>
        Public Shared Function LoadVersions(ActiveOnly As Boolean, LoadLanguages As Boolean, LoadEvents As Boolean _
        , LoadTransports As Boolean, LoadDocumentSources As Boolean) As SortedList(Of Integer, Profile)
            Try
                Dim ReturnValues As New SortedList(Of Integer, Profile)

                ' The default entry gets languages and events when asked, but never transports or
                ' document sources, whatever the flags say.
                Dim Default_LeadTime As New Profile
                With Default_LeadTime
                    .ID = -1
                    .Name = Translator.TranslateObject("(výchozí)")
                    .Archived = False
                    If LoadLanguages Then .Languages = Profile.LoadLanguages(Default_LeadTime.ID)
                    If LoadEvents Then
                        .Events = Profile.LoadEvents(Default_LeadTime.ID)
                        .PresetEvents = Profile.LoadPresetEvents(Default_LeadTime.ID)
                    End If
                End With
                ' Added before any table row is read, so it sorts first among non-negative IDs. A
                ' table row with ID -1 would make Add throw on the duplicate key, and the Catch
                ' would then return an empty list.
                ReturnValues.Add(Default_LeadTime.ID, Default_LeadTime)

                Using NewCommand As New SQLCommand
                    ' With ActiveOnly the WHERE clause leaves out archived rows. The default entry
                    ' is added either way.
                    NewCommand.CommandText = " 
	SELECT		ID, 
				Name, 
				Archived, 
				RestrictTransports, 
				RestrictDocumentSource 
	FROM		GLOBAL_Notifications_Versions		with (nolock) 
	" & If(ActiveOnly, "WHERE Archived = 0", "")
                    Do While NewCommand.Read
                        Dim NewVersion As New Profile
                        With NewVersion
                            .ID = NewCommand.Reader("ID")
                            .Name = NewCommand.Reader("Name", "")
                            ' The column value is turned into text and then an integer, so only a
                            ' stored 1 gives True and every other value gives False.
                            .Archived = NewCommand.Reader("Archived", 0).ToString.ToInt32 = 1
                            .RestrictTransports = NewCommand.Reader("RestrictTransports", 0).ToString.ToInt32 = 1
                            .RestrictDocumentSource = NewCommand.Reader("RestrictDocumentSource", 0).ToString.ToInt32 = 1
                            If LoadLanguages Then .Languages = Profile.LoadLanguages(.ID)
                            If LoadEvents Then
                                .Events = Profile.LoadEvents(.ID)
                                .PresetEvents = Profile.LoadPresetEvents(.ID)
                            End If
                            If LoadTransports Then .TransportIDs = LoadTransportIDs(.ID)
                            If LoadDocumentSources Then .DocumentSources = Profile.LoadDocumentSources(.ID)
                        End With
                        ReturnValues.Add(NewVersion.ID, NewVersion)
                    Loop
                End Using

                Return ReturnValues
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
            Return New SortedList(Of Integer, Profile)
        End Function

        ''' <summary>
        ''' Unlike LoadVersions, this always fills every child list it can for the given ID.
        ''' </summary>
        Public Shared Function Load(ByVal ID As Integer) As Profile
            Try
                Dim ReturnProfile As New Profile
                ' The default profile is built without querying the versions table. Its ID stays
                ' at the initial -1, and its transports and document sources stay empty.
                If ID = -1 Then
                    With ReturnProfile
                        .Name = Translator.TranslateObject("(výchozí)")
                        .Archived = False
                        .Languages = LoadLanguages(ID)
                        .Events = LoadEvents(ID)
                        .PresetEvents = LoadPresetEvents(ID)
                    End With
                Else
                    Using NewCommand As New SQLCommand
                        NewCommand.CommandText = " 
	SELECT		ID, 
				Name, 
				Archived, 
				RestrictTransports, 
				RestrictDocumentSource 
	FROM		GLOBAL_Notifications_Versions		with (nolock) 
	WHERE		ID = " & ID & " "
                        ' If no row matches, ReturnProfile keeps its initial values, ID -1 and an
                        ' empty Name, with empty lists. Callers can tell this apart from the
                        ' default profile only by the empty Name.
                        If NewCommand.Read Then
                            With ReturnProfile
                                .ID = NewCommand.Reader("ID")
                                .Name = NewCommand.Reader("Name")
                                .Archived = NewCommand.Reader("Archived", 0).ToString.ToInt32 = 1
                                .RestrictTransports = NewCommand.Reader("RestrictTransports", 0).ToString.ToInt32 = 1
                                .RestrictDocumentSource = NewCommand.Reader("RestrictDocumentSource", 0).ToString.ToInt32 = 1
                                .Languages = LoadLanguages(ID)
                                .Events = LoadEvents(ID)
                                .PresetEvents = LoadPresetEvents(ID)
                                .TransportIDs = LoadTransportIDs(ID)
                                .DocumentSources = LoadDocumentSources(ID)
                            End With
                        End If
                    End Using
                End If

                Return ReturnProfile
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
            ' Reached only after a logged failure; the caller gets a blank profile with ID -1
            ' rather than an exception.
            Return New Profile
        End Function

        ''' <summary>
        ''' Each LanguageID row for the version becomes one list entry, in the order the server
        ''' returns them. Errors are rethrown so that the calling public method abandons the whole
        ''' load.
        ''' </summary>
        Private Shared Function LoadLanguages(ByVal ID As Integer) As List(Of Languages)
            Try
                Dim ReturnValues As New List(Of Languages)

                Using NewCommand As New SQLCommand
                    NewCommand.CommandText = " 
	SELECT		LanguageID 
	FROM		GLOBAL_Notifications_Languages		with (nolock) 
	WHERE		VersionID = " & ID & " "
                    Do While NewCommand.Read
                        Dim NewLanguage As Languages = NewCommand.Reader("LanguageID", -1)
                        ReturnValues.Add(NewLanguage)
                    Loop
                End Using

                Return ReturnValues
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Throw
            End Try
            Return New List(Of Languages)
        End Function

        ''' <summary>
        ''' Returns every event row for the version whatever its IsPreset value; LoadPresetEvents
        ''' below reads the IsPreset = 1 subset of the same table.
        ''' </summary>
        Private Shared Function LoadEvents(ByVal ID As Integer) As List(Of Notifier.NotificationEvents)
            Try
                Dim ReturnValues As New List(Of Notifier.NotificationEvents)

                Using NewCommand As New SQLCommand
                    NewCommand.CommandText = " 
	SELECT		EventID 
	FROM		GLOBAL_Notifications_Events		with (nolock) 
	WHERE		VersionID = " & ID & " "
                    Do While NewCommand.Read
                        Dim NewNotificationEvent As Notifier.NotificationEvents = NewCommand.Reader("EventID", -1)
                        ReturnValues.Add(NewNotificationEvent)
                    Loop
                End Using

                Return ReturnValues
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Throw
            End Try
            Return New List(Of NotificationEvents)
        End Function

        ''' <summary>
        ''' Always a subset of LoadEvents for the same ID, because it adds only the IsPreset = 1
        ''' filter to the same query.
        ''' </summary>
        Private Shared Function LoadPresetEvents(ByVal ID As Integer) As List(Of Notifier.NotificationEvents)
            Try
                Dim ReturnValues As New List(Of Notifier.NotificationEvents)

                Using NewCommand As New SQLCommand
                    NewCommand.CommandText = " 
	SELECT		EventID 
	FROM		GLOBAL_Notifications_Events		with (nolock) 
	WHERE		VersionID = " & ID & " 
			AND IsPreset = 1 "
                    Do While NewCommand.Read
                        Dim NewNotificationEvent As Notifier.NotificationEvents = NewCommand.Reader("EventID", -1)
                        ReturnValues.Add(NewNotificationEvent)
                    Loop
                End Using

                Return ReturnValues
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Throw
            End Try
            Return New List(Of NotificationEvents)
        End Function

        ''' <summary>
        ''' Raw integer IDs, with no enum cast, unlike the other loaders.
        ''' </summary>
        Private Shared Function LoadTransportIDs(ByVal ID As Integer) As List(Of Integer)
            Try
                Dim ReturnValues As New List(Of Integer)

                Using NewCommand As New SQLCommand
                    NewCommand.CommandText = " 
	SELECT		TransportID 
	FROM		GLOBAL_Notifications_Transports		with (nolock) 
	WHERE		VersionID = " & ID & " "
                    Do While NewCommand.Read
                        Dim TransportID As Integer = NewCommand.Reader("TransportID", -1)
                        ReturnValues.Add(TransportID)
                    Loop
                End Using

                Return ReturnValues
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Throw
            End Try
            Return New List(Of Integer)
        End Function

        ''' <summary>
        ''' One entry per DocumentSourceID row of the version, cast to NotificationDocumentSource.
        ''' </summary>
        Private Shared Function LoadDocumentSources(ByVal ID As Integer) As List(Of NotificationDocumentSource)
            Try
                Dim ReturnValues As New List(Of NotificationDocumentSource)

                Using NewCommand As New SQLCommand
                    NewCommand.CommandText = " 
	SELECT		DocumentSourceID 
	FROM		GLOBAL_Notifications_DocumentSources		with (nolock) 
	WHERE		VersionID = " & ID & " "
                    Do While NewCommand.Read
                        Dim DocumentSource As NotificationDocumentSource = NewCommand.Reader("DocumentSourceID", -1)
                        ReturnValues.Add(DocumentSource)
                    Loop
                End Using

                Return ReturnValues
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Throw
            End Try
            Return New List(Of NotificationDocumentSource)
        End Function

        ''' <summary>
        ''' Only the ID is set, taken from Table.AddRow on the versions table. The other fields and
        ''' lists keep their defaults in memory until Save writes them.
        ''' </summary>
        Public Shared Function Create() As Profile
            Dim ReturnProfile As New Profile
            With ReturnProfile
                .ID = Table.AddRow("GLOBAL_Notifications_Versions")
            End With
            Return ReturnProfile
        End Function
        ''' <summary>
        ''' Sends the header delete and the four child deletes as one batch. It returns True
        ''' whenever no exception occurs, even if no row matched the ID.
        ''' </summary>
        Public Shared Function Delete(ByVal ID As Integer) As Boolean
            Try
                Using NewCommand As New SQLCommand
                    Dim Query As String = ""
                    Query &= vbCrLf & " DELETE GLOBAL_Notifications_Versions WHERE ID=" & ID & " "
                    Query &= vbCrLf & " DELETE GLOBAL_Notifications_Languages WHERE VersionID=" & ID & " "
                    Query &= vbCrLf & " DELETE GLOBAL_Notifications_Events WHERE VersionID=" & ID & " "
                    Query &= vbCrLf & " DELETE GLOBAL_Notifications_Transports WHERE VersionID=" & ID & " "
                    Query &= vbCrLf & " DELETE GLOBAL_Notifications_DocumentSources WHERE VersionID=" & ID & " "
                    NewCommand.CommandText = Query
                    NewCommand.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Shortcut that saves this instance through the shared overload.
        ''' </summary>
        Public Sub Save()
            Save(Me)
        End Sub

        ''' <summary>
        ''' The UPDATE sets the header fields through parameters and does not insert a row, so the
        ''' version's row must already exist, for example from Create. For ID -1 the child rows are
        ''' still written under VersionID -1, which is where Load and LoadVersions read the default
        ''' profile's languages and events.
        ''' </summary>
        Public Shared Sub Save(ByVal Version As Profile)
            Try
                Using NewCommand As New SQLCommand
                    NewCommand.CommandText = " 
	UPDATE		GLOBAL_Notifications_Versions 
	SET			Name = @Name, 
				Archived = @Archived, 
				RestrictTransports = @RestrictTransports, 
				RestrictDocumentSource = @RestrictDocumentSource 
	WHERE		ID = " & Version.ID & " 
	 "
                    NewCommand.AddParameter("@Name", SqlDbType.NVarChar, Version.Name)
                    ' The Boolean flags are stored as 1 or 0, which matches how the loaders read
                    ' them back, where only 1 counts as true.
                    NewCommand.AddParameter("@Archived", SqlDbType.Int, If(Version.Archived, 1, 0))
                    NewCommand.AddParameter("@RestrictTransports", SqlDbType.Int, If(Version.RestrictTransports, 1, 0))
                    NewCommand.AddParameter("@RestrictDocumentSource", SqlDbType.Int, If(Version.RestrictDocumentSource, 1, 0))

                    NewCommand.ExecuteNonQuery()

                    ' Each Store call uses its own command and catches its own errors, so a
                    ' failure in one list is logged and the remaining lists are still saved.
                    StoreLanguages(Version.ID, Version.Languages)
                    StoreEvents(Version.ID, Version.Events, Version.PresetEvents)
                    StoreTransports(Version.ID, Version.TransportIDs)
                    StoreDocumentSources(Version.ID, Version.DocumentSources)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Makes the stored languages match the list. For example, with stored rows 2 and 5 and the
        ''' list holding 2 and 3, the DELETE removes 5 because NOT IN (2,3) matches it, the guard
        ''' skips 2, and 3 is inserted.
        ''' </summary>
        Private Shared Sub StoreLanguages(ByVal VersionID As Integer, ByVal Languages As List(Of Languages))
            Try
                Using NewCommand As New SQLCommand
                    Dim ValueList As String = ""
                    For Each Language As Languages In Languages
                        ' Builds the comma-separated IN list, putting a comma before every entry
                        ' except the first.
                        ValueList &= If(ValueList.Length <> 0, "," & Language, Language & "")
                    Next
                    ' An empty list becomes NOT IN (-1), so the DELETE removes every language row
                    ' of the version instead of failing on an empty IN list.
                    If ValueList.Length = 0 Then ValueList = "-1"
                    NewCommand.CommandText = "	DELETE FROM GLOBAL_Notifications_Languages WHERE VersionID = " & VersionID & " AND LanguageID NOT IN (" & ValueList & ") "
                    ' The IF NOT EXISTS guard skips rows already present. A value repeated in the
                    ' list is inserted only once, because the batch runs in order and the later
                    ' check sees the earlier insert.
                    For Each Language As Languages In Languages
                        NewCommand.CommandText &= " 
	IF NOT EXISTS( SELECT * FROM GLOBAL_Notifications_Languages	with (nolock) WHERE VersionID = " & VersionID & " AND LanguageID = " & Language & " ) 
		BEGIN 
			INSERT INTO GLOBAL_Notifications_Languages (VersionID, LanguageID) 
			VALUES (" & VersionID & ", " & Language & ") 
		END 
	 "
                    Next

                    ' The delete and all the conditional inserts are sent together in one command.
                    NewCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Syncs event rows and their preset flag. For example, with Events holding 5 and 7,
        ''' PresetEvents holding 7 and a stored row 9, row 9 is deleted, 5 is kept or inserted with
        ''' IsPreset 0, and 7 with IsPreset 1.
        ''' </summary>
        Private Shared Sub StoreEvents(ByVal VersionID As Integer, ByVal Events As List(Of NotificationEvents), ByVal PresetEvents As List(Of NotificationEvents))
            Try
                Using NewCommand As New SQLCommand
                    Dim ValueList As String = ""
                    For Each NotificationEvent As NotificationEvents In Events
                        ValueList &= If(ValueList.Length <> 0, "," & NotificationEvent, NotificationEvent & "")
                    Next
                    ' An empty Events list turns the DELETE into NOT IN (-1), which clears all
                    ' event rows of the version, presets included.
                    If ValueList.Length = 0 Then ValueList = "-1"
                    NewCommand.CommandText = "	DELETE FROM GLOBAL_Notifications_Events WHERE VersionID = " & VersionID & " AND EventID NOT IN (" & ValueList & ") "
                    ' The ELSE branch rewrites IsPreset on rows that already exist, so changing
                    ' only PresetEvents is still saved.
                    For Each NotificationEvent As NotificationEvents In Events
                        NewCommand.CommandText &= " 
	IF NOT EXISTS( SELECT * FROM GLOBAL_Notifications_Events	with (nolock) WHERE VersionID = " & VersionID & " AND EventID = " & NotificationEvent & " ) 
		BEGIN 
			INSERT INTO GLOBAL_Notifications_Events (VersionID, EventID, IsPreset) 
			VALUES (" & VersionID & ", " & NotificationEvent & ", " & If(PresetEvents.Contains(NotificationEvent), 1, 0) & ") 
		END 
	ELSE 
		BEGIN 
			UPDATE		GLOBAL_Notifications_Events 
			SET			IsPreset = " & If(PresetEvents.Contains(NotificationEvent), 1, 0) & "	 
			WHERE		VersionID = " & VersionID & " AND EventID = " & NotificationEvent & " 
		END 
	 "
                    Next

                    NewCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Works like StoreLanguages: delete the IDs that are not listed, then insert the missing
        ''' ones. An empty list removes every transport row of the version.
        ''' </summary>
        Private Shared Sub StoreTransports(ByVal VersionID As Integer, ByVal TransportIDs As List(Of Integer))
            Try
                Using NewCommand As New SQLCommand
                    Dim ValueList As String = ""
                    For Each TransportID As Integer In TransportIDs
                        ValueList &= If(ValueList.Length <> 0, "," & TransportID, TransportID & "")
                    Next
                    If ValueList.Length = 0 Then ValueList = "-1"
                    NewCommand.CommandText = "	DELETE FROM GLOBAL_Notifications_Transports WHERE VersionID = " & VersionID & " AND TransportID NOT IN (" & ValueList & ") "
                    For Each TransportID As Integer In TransportIDs
                        NewCommand.CommandText &= " 
	IF NOT EXISTS( SELECT * FROM GLOBAL_Notifications_Transports	with (nolock) WHERE VersionID = " & VersionID & " AND TransportID = " & TransportID & " ) 
		BEGIN 
			INSERT INTO GLOBAL_Notifications_Transports (VersionID, TransportID) 
			VALUES (" & VersionID & ", " & TransportID & ") 
		END 
	 "
                    Next

                    NewCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Works like StoreLanguages for the document-source table. An empty list becomes NOT IN
        ''' (-1) and removes every document-source row of the version.
        ''' </summary>
        Private Shared Sub StoreDocumentSources(ByVal VersionID As Integer, ByVal DocumentSources As List(Of NotificationDocumentSource))
            Try
                Using NewCommand As New SQLCommand
                    Dim ValueList As String = ""
                    For Each DocumentSource As NotificationDocumentSource In DocumentSources
                        ValueList &= If(ValueList.Length <> 0, "," & DocumentSource, DocumentSource & "")
                    Next
                    If ValueList.Length = 0 Then ValueList = "-1"
                    NewCommand.CommandText = "	DELETE FROM GLOBAL_Notifications_DocumentSources WHERE VersionID = " & VersionID & " AND DocumentSourceID NOT IN (" & ValueList & ") "
                    For Each DocumentSource As NotificationDocumentSource In DocumentSources
                        NewCommand.CommandText &= " 
	IF NOT EXISTS( SELECT * FROM GLOBAL_Notifications_DocumentSources	with (nolock) WHERE VersionID = " & VersionID & " AND DocumentSourceID = " & DocumentSource & " ) 
		BEGIN 
			INSERT INTO GLOBAL_Notifications_DocumentSources (VersionID, DocumentSourceID) 
			VALUES (" & VersionID & ", " & DocumentSource & ") 
		END 
	 "
                    Next

                    NewCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class
End Namespace
