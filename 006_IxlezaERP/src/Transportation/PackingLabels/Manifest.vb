' Creates and maintains manifests that gather unlinked packing labels of one warehouse for a
' single transport or a transport parent group, linking them by writing the manifest ID onto label
' rows and their item rows. The private Add finds candidates through GetPackingLabelIDs and
' GetPackingLabelIDsSQLString, inserts a numbered header, links labels with
' SetManifestIDToPackingLabels and removes the header with Delete when nothing got linked.
' GetPackingLabelsForManifestGroupedByTransports builds unsaved drafts of the same groupings.
' Database errors are logged and turned into -1, empty lists or no-ops rather than rethrown.
Imports Ixleza.ERP.Company
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Transportation.PackingLabels

    ''' <summary>
    ''' Instances carry one manifest header for display; every database operation is a Shared member
    ''' that takes the manifest ID as an argument.
    ''' </summary>
    Public Class Manifest
        Inherits Ixleza.ElvaLia.UIBase(Of IManifest)

#Region "Properties Declaration"

        ''' <summary>
        ''' -1 in the ID fields and Nothing in the dates mean the value has not been loaded or set.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property CreatedDate As Date = Nothing
        Public Property CreatedUserID As Integer = -1
        Public Property CreatedUserName As String = ""
        Public Property SystemBranchID As Integer = -1
        Public Property WarehouseID As Integer = -1
        ''' <summary>
        ''' Decides how BindingID is read: a transport ID for Transport, a parent group ID for
        ''' TransportParentGroup; _NA makes the query builder apply no binding filter at all.
        ''' </summary>
        Public Property GeneratedFrom As ManifestGeneratedFrom = ManifestGeneratedFrom._NA
        Public Property GeneratedFromText As String = ""
        Public Property BindingID As Integer = -1
        Public Property BindingName As String = ""
        Public Property PrintDate As Date = Nothing
        Public Property PrintUserID As Integer = -1
        Public Property PrintUserName As String = ""
        Public Property ManifestEmail As String = ""
        Public Property Note As String = ""

#End Region 'Properties Declaration

#Region "Constructors"

        ''' <summary>
        ''' Only header data known when generating is taken; creation and print fields keep their
        ''' defaults, and GeneratedFromText is filled by translating the enum value so it matches
        ''' GeneratedFrom.
        ''' </summary>
        Public Sub New(ID As Integer, SystemBranchID As Integer, WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, BindingName As String, ManifestEmail As String, Note As String)
            Me.ID = ID
            Me.SystemBranchID = SystemBranchID
            Me.WarehouseID = WarehouseID
            Me.GeneratedFrom = GeneratedFrom
            Me.GeneratedFromText = Translator.EnumItem(GeneratedFrom)
            Me.BindingID = BindingID
            Me.BindingName = BindingName
            Me.ManifestEmail = ManifestEmail
            Me.Note = Note
        End Sub

#End Region 'Constructors

#Region "Shared"

        ''' <summary>
        ''' Links the given labels; 0 days makes the private overload fall back to the configured
        ''' number, which only matters if the list is empty and labels must be looked up.
        ''' </summary>
        Public Shared Function Add(SystemBranchID As Integer, WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, PackingLabelIDs As List(Of Integer)) As Integer
            Return Add(SystemBranchID, WarehouseID, GeneratedFrom, BindingID, PackingLabelIDs, 0)
        End Function

        ''' <summary>
        ''' Passes an empty list so the private overload selects the candidate labels itself from
        ''' the binding and the day window.
        ''' </summary>
        Public Shared Function Add(SystemBranchID As Integer, WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, NumberOfDaysBack As Integer) As Integer
            Return Add(SystemBranchID, WarehouseID, GeneratedFrom, BindingID, New List(Of Integer), NumberOfDaysBack)
        End Function

        ''' <summary>
        ''' Returns the new manifest ID, or -1 when there is nothing to link, the series is not
        ''' valid, no label could be linked, or any step throws.
        ''' </summary>
        Private Shared Function Add(SystemBranchID As Integer, WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, PackingLabelIDs As List(Of Integer), NumberOfDaysBack As Integer) As Integer
            Using SQL = New SQLCommand
                Try
                    Dim ManifestID As Integer = -1

                    ' Zero or a negative value is replaced by the configured window, so passing 0
                    ' with a setting of 14 looks back 14 days.
                    If NumberOfDaysBack <= 0 Then
                        NumberOfDaysBack = Configuration(Of Config.Global.Documents.Output).O.NumberOfDaysBackForPackingLabelsIntoManifest
                    End If
                    If PackingLabelIDs Is Nothing Then
                        PackingLabelIDs = New List(Of Integer)
                    End If
                    ' With no explicit labels, the binding's CommitPackingLabels decides which
                    ' labels qualify: true takes only closed labels, false only opened ones.
                    If PackingLabelIDs.Count = 0 Then
                        Dim CommitPackingLabels As Boolean = False

                        Select Case GeneratedFrom
                            Case ManifestGeneratedFrom.Transport
                                CommitPackingLabels = Transport.CommitPackingLabels(BindingID)
                            Case ManifestGeneratedFrom.TransportParentGroup
                                CommitPackingLabels = ParentGroup.CommitPackingLabels(BindingID)
                            Case Else
                                ' An unset or unknown source throws here, and the Catch below logs
                                ' it and returns -1.
                                Throw New Exception("Property GeneratedFrom is not set.")
                        End Select

                        Dim CloseState = If(CommitPackingLabels, PackingLabelCloseStates.OnlyClosed, PackingLabelCloseStates.OnlyOpened)
                        PackingLabelIDs = GetPackingLabelIDs(ManifestID, WarehouseID, GeneratedFrom, BindingID, NumberOfDaysBack, CloseState)
                    End If
                    ' Checked again because the lookup above can also come back empty; no header
                    ' is inserted for an empty set.
                    If PackingLabelIDs.Count = 0 Then
                        Return -1
                    End If

                    ' The number is drawn from the final manifest series of the branch and
                    ' warehouse; if the series is not valid, ManifestID stays -1 and is returned
                    ' without inserting anything.
                    Dim Serie = Documents.Series.GetFinal(New Session(SystemBranchID, WarehouseID), Documents.SeriesDocuments.Manifest)
                    If Serie.Valid Then
                        ' OUTPUT INSERTED.ID returns the new row's identity so ScalarInt32 reads
                        ' it in the same round trip; the creation time is the server's GetDate and
                        ' the user comes from the current session.
                        SQL.CommandText = "
	INSERT INTO		DOPRAVA_Manifest 
					( 
						SystemBranchID, 
						WarehouseID, 
						Number, 
						CreatedDate, 
						CreatedUserID, 
						GeneratedFrom, 
						BindingID 
					) 
	OUTPUT			INSERTED.ID  
	SELECT			" & SQL.AddParameter("@SystemBranchID", SqlDbType.Int, SystemBranchID) & ", 
					" & SQL.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID) & ", 
					" & SQL.AddParameter("@Number", SqlDbType.NVarChar, Serie.Number) & ", 
					GetDate(), 
					" & SQL.AddParameter("@UserID", SqlDbType.Int, Session.Info.User.ID) & ", 
					" & SQL.AddParameter("@GeneratedFrom", SqlDbType.Int, GeneratedFrom) & ", 
					" & SQL.AddParameter("@BindingID", SqlDbType.Int, BindingID) & " 
	 "
                        ManifestID = SQL.ScalarInt32()

                        If ManifestID > 0 Then
                            ' Linking skips labels that already carry another manifest and
                            ' swallows its own errors, so the recount below is the only check that
                            ' anything was actually linked.
                            SetManifestIDToPackingLabels(ManifestID, PackingLabelIDs)
                            ' A manifest left with no linked labels is removed and nothing is created.
                            If GetPackingLabelIDs(ManifestID).Count = 0 Then
                                Delete(ManifestID)
                                ManifestID = -1
                            End If
                        End If
                    End If

                    Return ManifestID

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Runs the query built by GetPackingLabelIDsSQLString and returns its single column as
        ''' integers; a failure gives an empty list, which Add treats as nothing to link.
        ''' </summary>
        Public Shared Function GetPackingLabelIDs(ManifestID As Integer, WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, NumberOfDaysBack As Integer, CloseState As PackingLabelCloseStates) As List(Of Integer)
            Using SQL = New SQLCommand
                Try
                    SQL.CommandText = GetPackingLabelIDsSQLString(WarehouseID, GeneratedFrom, BindingID, NumberOfDaysBack, CloseState)

                    Return SQL.ExecuteList()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Builds two SELECTs joined by UNION ALL: the first returns labels of type Package
        ''' directly, the second returns labels of type Crate reached through their item rows, so a
        ''' crate can appear once per matching item. Both parts require ManifestID NULL or -1, the
        ''' given warehouse and Archived = 0; OnlyClosed adds IsClosed = 1, OnlyOpened adds IsClosed
        ''' = 0, and All adds no close filter.
        ''' </summary>
        Public Shared Function GetPackingLabelIDsSQLString(WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, NumberOfDaysBack As Integer, CloseState As PackingLabelCloseStates) As String
            Try
                Dim Query = New Ixleza.ERP.Database.Query
                Dim PlusSQL As String = ""
                Dim PlusSQL_WHERE As String = ""

                ' Transport filters on the label's own ID_Doprava column, while
                ' TransportParentGroup adds a join chain from the label's transport through its
                ' group to the parent group and filters on that parent group ID; _NA adds neither.
                Select Case GeneratedFrom
                    Case ManifestGeneratedFrom._NA
                    Case ManifestGeneratedFrom.Transport
                        PlusSQL_WHERE = "	AND DOPRAVA_NakladoveListy.ID_Doprava = " & BindingID & " "
                    Case ManifestGeneratedFrom.TransportParentGroup
                        PlusSQL = "
LEFT JOIN	DOPRAVA_CIS_SeznamDoprav						with (nolock)	ON DOPRAVA_CIS_SeznamDoprav.ID = DOPRAVA_NakladoveListy.ID_Doprava 
LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav						with (nolock)	ON DOPRAVA_CIS_SkupinyDoprav.ID = DOPRAVA_CIS_SeznamDoprav.SkupinaID 
LEFT JOIN	DOPRAVA_TransportServiceInTransportParentGroup	with (nolock)	ON DOPRAVA_TransportServiceInTransportParentGroup.TransportServiceID = DOPRAVA_CIS_SkupinyDoprav.ID 
LEFT JOIN	DOPRAVA_CIS_ParentGroups						with (nolock)	ON DOPRAVA_CIS_ParentGroups.ID = DOPRAVA_TransportServiceInTransportParentGroup.TransportParentGroupID "
                        PlusSQL_WHERE = "AND DOPRAVA_CIS_ParentGroups.ID = " & BindingID & " "
                End Select

                Query.Append("	SELECT		DOPRAVA_NakladoveListy.ID ")
                Query.Append("	FROM		DOPRAVA_NakladoveListy							with (nolock) ")
                Query.Append("	" & PlusSQL & " ")
                Query.Append("	WHERE		ISNULL(DOPRAVA_NakladoveListy.ManifestID, -1) = -1 ")
                Query.Append("			AND DOPRAVA_NakladoveListy.WarehouseID = " & WarehouseID & " ")
                Query.Append("			AND DOPRAVA_NakladoveListy.Archived = 0 ")

                Select Case CloseState
                    Case PackingLabelCloseStates.OnlyClosed : Query.Append("			AND DOPRAVA_NakladoveListy.IsClosed = 1 ")
                    Case PackingLabelCloseStates.OnlyOpened : Query.Append("			AND DOPRAVA_NakladoveListy.IsClosed = 0 ")
                End Select

                Query.Append("			AND DOPRAVA_NakladoveListy.PackingLabelType = " & PackingLabelType.Package & " ")
                ' The cutoff is the current time minus NumberOfDaysBack days, e.g. 7 keeps labels
                ' whose Datum_Vystaveni is on or after now minus 7 days.
                Query.Append("			AND DOPRAVA_NakladoveListy.Datum_Vystaveni >= " & Utils.DateTime.ToSQLDate(Date.Now.AddDays(NumberOfDaysBack * -1), True) & " ")
                Query.Append("			" & PlusSQL_WHERE & " ")
                Query.Append("	")
                Query.Append("	UNION ALL ")
                Query.Append("	SELECT		DOPRAVA_NakladoveListy.ID	")
                Query.Append("	FROM		DOPRAVA_NakladoveListy_Items					with (nolock) ")
                Query.Append("	LEFT JOIN	DOPRAVA_NakladoveListy							with (nolock)	ON	DOPRAVA_NakladoveListy.ID = DOPRAVA_NakladoveListy_Items.PackingLabelID ")
                Query.Append("	" & PlusSQL & " ")
                Query.Append("	WHERE		ISNULL(DOPRAVA_NakladoveListy.ManifestID, -1) = -1 ")
                Query.Append("			AND DOPRAVA_NakladoveListy.WarehouseID = " & WarehouseID & " ")
                Query.Append("			AND DOPRAVA_NakladoveListy.Archived = 0 ")

                Select Case CloseState
                    Case PackingLabelCloseStates.OnlyClosed : Query.Append("			AND DOPRAVA_NakladoveListy.IsClosed = 1 ")
                    Case PackingLabelCloseStates.OnlyOpened : Query.Append("			AND DOPRAVA_NakladoveListy.IsClosed = 0 ")
                End Select

                Query.Append("			AND DOPRAVA_NakladoveListy.PackingLabelType = " & PackingLabelType.Crate & " ")
                Query.Append("			" & PlusSQL_WHERE & " ")
                Query.Append("	")

                Return Query.Text

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' A failed build still returns a runnable query, which yields a single row holding
                ' -1 instead of raising an error in the caller.
                Return "select -1"
            End Try
        End Function

        ''' <summary>
        ''' Uses the warehouse's branch from Company.Warehouse.IDStredisko, all close states and the
        ''' configured day window.
        ''' </summary>
        Public Shared Function GetPackingLabelsForManifestGroupedByTransports(WarehouseID As Integer) As SortedList(Of String, ManifestDraft)
            Return GetPackingLabelsForManifestGroupedByTransports(Company.Warehouse.IDStredisko(WarehouseID), WarehouseID, PackingLabelCloseStates.All, Configuration(Of Config.Global.Documents.Output).O.NumberOfDaysBackForPackingLabelsIntoManifest)
        End Function

        ''' <summary>
        ''' Drafts are keyed by their Key, so a binding met a second time reuses its existing draft;
        ''' Result.Count + 1 only numbers a draft that is new, and a draft built for an existing key
        ''' is dropped. Any exception discards all drafts and returns an empty list.
        ''' </summary>
        Public Shared Function GetPackingLabelsForManifestGroupedByTransports(SystemBranchID As Integer, WarehouseID As Integer, CloseState As PackingLabelCloseStates, NumberOfDaysBack As Integer) As SortedList(Of String, ManifestDraft)
            Try
                Dim Result = New SortedList(Of String, ManifestDraft)
                If SystemBranchID <= 0 Then SystemBranchID = Company.Warehouse.IDStredisko(WarehouseID)

                ' _NA with binding -1 loads every candidate label of the warehouse regardless of
                ' transport; item rows are skipped and picking info is loaded.
                Dim PackingLabelList = New PackingLabelForManifestDraftList(WarehouseID, ManifestGeneratedFrom._NA, -1, CloseState, NumberOfDaysBack)
                PackingLabelList.Options.IncludePackingLabelItems = False
                PackingLabelList.Options.IncludePickingInfo = True
                PackingLabelList.Process(False)

                ' All transport services are loaded with their transports and parent groups so
                ' each label group can be matched to the services that contain its transport.
                Dim TSList = New TransportServiceList(TransportServiceList.GetAllTransportServiceIDs, New TransportServiceList.Params() With {.IncludeTransports = True, .IncludeParentGroups = True})
                TSList.Process(False)

                For Each pl In PackingLabelList.Keys
                    For Each ts In TSList.Values
                        ' The outer key of PackingLabelList is looked up among this service's
                        ' transports, so only groups under a transport the service contains are
                        ' placed.
                        If ts.Transports.ContainsKey(pl) Then

                            For Each pli In PackingLabelList(pl).Values.ToList
                                Dim Batch As ManifestDraft

                                'PARENT GROUP
                                Batch = Nothing
                                ' Each label goes into one draft per parent group of the service,
                                ' so the same label can sit in several parent group drafts as well
                                ' as in its transport draft below.
                                For Each prngrp As ParentGroup In ts.ParentGroups.Values
                                    Batch = New ManifestDraft(Result.Count + 1, SystemBranchID, WarehouseID, ManifestGeneratedFrom.TransportParentGroup, prngrp.ID, prngrp.Name, prngrp.ManifestEmail, prngrp.CommitPackingLabels)

                                    If Result.ContainsKey(Batch.Key) = False Then Result.Add(Batch.Key, Batch)
                                    Result(Batch.Key).AddPackingLabel(pli)
                                Next

                                'TRANSPORT
                                Dim Transp = ts.Transports(pli.UniqueRecipient.TransportID)
                                ' The transport draft takes the transport from the label's own
                                ' recipient, with that transport's name, email and commit setting.
                                Batch = New ManifestDraft(Result.Count + 1, SystemBranchID, WarehouseID, ManifestGeneratedFrom.Transport, Transp.ID, Transp.Name, Transp.ManifestEmail, Transp.CommitPackingLabels)

                                If Result.ContainsKey(Batch.Key) = False Then Result.Add(Batch.Key, Batch)
                                Result(Batch.Key).AddPackingLabel(pli)
                            Next

                        End If
                    Next
                Next

                Return Result
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New SortedList(Of String, ManifestDraft)
            End Try
        End Function

        ''' <summary>
        ''' Only rows whose ManifestID is -1 or NULL are linked, so labels already on another
        ''' manifest keep theirs. Errors
        ''' are logged and not rethrown, so the caller cannot tell whether linking happened.
        ''' </summary>
        Public Shared Sub SetManifestIDToPackingLabels(ManifestID As Integer, PackingLabelIDs As List(Of Integer))
            Using SQL = New SQLCommand
                Try
                    ' The IDs are loaded into a one-column table named by TmpTable, which both
                    ' updates below read.
                    Dim TmpTable = SQL.Bulk.Add1ColumnTable("IDs", "ID", PackingLabelIDs)

                    ' Label rows and item rows are updated separately; item rows are matched by
                    ' PackingLabelID, so items of a linked crate get the same manifest unless they
                    ' already have one.
                    SQL.CommandText = "
	UPDATE		DOPRAVA_NakladoveListy 
	SET			ManifestID = @ManifestID 
	WHERE		ID IN (SELECT ID FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID IN (SELECT ID FROM " & TmpTable & ") AND ISNULL(ManifestID, -1) = -1) 
	 
	 
	UPDATE		DOPRAVA_NakladoveListy_Items 
	SET			ManifestID = @ManifestID 
	WHERE		PackingLabelID IN (SELECT ID FROM " & TmpTable & ") 
			AND ISNULL(ManifestID, -1) = -1 
	 "
                    SQL.Parameters.AddWithValue("@ManifestID", ManifestID)
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Fills CreatedDate and CreatedUserID from the print fields only when CreatedDate is NULL;
        ''' a header that already has a creation date is left unchanged, so repeated calls change
        ''' nothing.
        ''' </summary>
        Public Shared Sub ResetCreated(ManifestID As Integer)
            Using SQL = New SQLCommand
                Try
                    SQL.CommandText = "
	IF EXISTS(SELECT * FROM DOPRAVA_Manifest with (nolock) WHERE ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ManifestID) & " AND CreatedDate IS NULL) 
	BEGIN 
		UPDATE		DOPRAVA_Manifest 
		SET			CreatedDate = PrintDate, 
					CreatedUserID = PrintUserID 
		WHERE		ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ManifestID) & " 
	END 
	 "
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Overwrites the print stamp on every call with the server time and the current session
        ''' user, so a reprint replaces the earlier print date and user.
        ''' </summary>
        Public Shared Sub SetPrinted(ManifestID As Integer)
            Using SQL = New SQLCommand
                Try
                    SQL.CommandText = "
	UPDATE		DOPRAVA_Manifest 
	SET			PrintDate = GetDate(), 
				PrintUserID = " & SQL.AddParameter("@PrintUserID", SqlDbType.Int, Session.Info.User.ID) & " 
	WHERE		ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ManifestID) & " 
	 "
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Write-only indexed property, set as Manifest.SetNote(id) = text; it updates only the
        ''' Note column, and a failure is logged without telling the caller.
        ''' </summary>
        Public Shared WriteOnly Property SetNote(ManifestID As Integer) As String
            Set(value As String)
                Using SQL = New SQLCommand
                    Try
                        SQL.CommandText = "
	UPDATE		DOPRAVA_Manifest 
	SET			Note = " & SQL.AddParameter("@Note", SqlDbType.NVarChar, value) & " 
	WHERE		ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ManifestID) & " 
	 "
                        SQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' A label counts as part of the manifest when its own row or any of its item rows carries
        ''' the ID; the outer IN returns each matching label row once even when both paths match.
        ''' </summary>
        Public Shared Function GetPackingLabelIDs(ManifestID As Integer) As List(Of Integer)
            Using SQL = New SQLCommand
                Try
                    Dim PackingLabelIDs = New List(Of Integer)
                    SQL.CommandText = "
	SELECT		ID 
	FROM		DOPRAVA_NakladoveListy	with (nolock) 
	WHERE		ID IN (	SELECT ID FROM DOPRAVA_NakladoveListy with (nolock) WHERE ManifestID = " & ManifestID & " 
						UNION ALL 
						SELECT PackingLabelID FROM DOPRAVA_NakladoveListy_Items with (nolock) WHERE ManifestID = " & ManifestID & ") 
	 "
                    PackingLabelIDs = SQL.ExecuteList()

                    Return PackingLabelIDs

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Returns the IDs of labels that were on the manifest, then deletes the header and resets
        ''' ManifestID to -1 on label and item rows, which makes them candidates again for
        ''' GetPackingLabelIDsSQLString.
        ''' </summary>
        Public Shared Function Delete(ManifestID As Integer) As List(Of Integer)
            Using SQL = New SQLCommand
                Try
                    Dim PackingLabelIDs = New List(Of Integer)
                    ' The SELECT comes first in the batch so it still sees the links before the
                    ' updates clear them; its rows are what the loop below reads.
                    SQL.CommandText = "
	SELECT		ID 
	FROM		DOPRAVA_NakladoveListy	with (nolock) 
	WHERE		ID IN (	SELECT ID FROM DOPRAVA_NakladoveListy with (nolock) WHERE ManifestID = " & ManifestID & " 
						UNION ALL 
						SELECT PackingLabelID FROM DOPRAVA_NakladoveListy_Items with (nolock) WHERE ManifestID = " & ManifestID & ") 
	 
	DELETE DOPRAVA_Manifest WHERE ID=" & ManifestID & " 
	 
	UPDATE DOPRAVA_NakladoveListy		SET ManifestID = -1 WHERE ManifestID = " & ManifestID & " 
	UPDATE DOPRAVA_NakladoveListy_Items	SET ManifestID = -1 WHERE ManifestID = " & ManifestID & " "

                    While SQL.Read
                        PackingLabelIDs.Add(SQL.ReadInt32("ID"))
                    End While
                    Return PackingLabelIDs

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' An empty list here does not show whether the delete and the unlinking ran
                    ' before the error.
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

#End Region 'Shared

    End Class

End Namespace
