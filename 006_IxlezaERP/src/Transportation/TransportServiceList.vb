' Loads transport service groups by ID from the database into a keyed list, with optional child
' data. The constructors seed one TransportService per ID and store Params. The overridden
' ProcessInternal then fills names in one query and, depending on the Options flags, queues
' FillTransports and FillParentGroups before running the queued actions. Each filler uploads the
' list's keys as a one-column bulk table and joins it to a child table. It adds placeholder
' children keyed by ID, loads all of them once through their own list, and swaps the placeholders
' for the loaded objects. Exceptions are logged and swallowed, so a failure leaves objects partly
' filled.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Extensions
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Transportation
	''' <summary>
	''' Container for class list
	''' </summary>
	Public Class TransportServiceList
		Inherits ParallelList(Of Integer, TransportService)

		#Region "PROPERTIES"
		''' <summary>
		''' Decides which optional loads ProcessInternal queues; it is read only after the name
		''' query has run.
		''' </summary>
		Private Property Options As Params
		#End Region

		#Region "CONSTRUCTOR AND LOADER METHODS"
		''' <summary>
		''' Class constructor, takes a list of identifiers as parameters
		''' </summary>
		''' <param name="IDs">List of class identifiers</param>
		Public Sub New(IDs As List(Of Integer))
			For Each Id As Integer In IDs
				' Each ID gets an unloaded TransportService holding only its ID; names and
				' children arrive later in ProcessInternal.
				TryAdd(Id, New TransportService(Id))
			Next

			' Default Params has both include flags False, so processing loads only names.
			Options = New Params
		End Sub

		''' <summary>
		''' Class constructor, takes a list of identifiers as parameters
		''' </summary>
		''' <param name="IDs">List of class identifiers</param>
		Public Sub New(IDs As List(Of Integer), Params As Params)
			For Each Id As Integer In IDs
				TryAdd(Id, New TransportService(Id))
			Next

			' Params is kept as passed, and ProcessInternal reads its flags, so it must be
			' non-null for the optional loads to be queued.
			Options = Params
		End Sub
		#End Region

		#Region "PUBLIC FUNCTIONS"
		''' <summary>
		''' Returns all identifiers for entry into the object dictionary
		''' </summary>
		Public Shared Function GetAllTransportServiceIDs() As List(Of Integer)
			' Any failure is logged and yields an empty list, so callers see the same result for
			' an error as for an empty table.
			Try
				Using Cmd As New SQLCommand
					Dim Sql As New Database.Query

					Sql.Append("	SELECT		ID ")
					Sql.Append("	FROM		DOPRAVA_CIS_SkupinyDoprav	with (nolock) ")
					Sql.Append(" ")

					Cmd.CommandText = Sql.Text
					Return Cmd.ExecuteList
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Return New List(Of Integer)
			End Try
		End Function
		#End Region

		#Region "PRIVATE FUNCTIONS"
		''' <summary>
		''' Load class data entry method
		''' </summary>
		Protected Overrides Sub ProcessInternal()
			Try
				Using Cmd As New SQLCommand
					' The requested IDs travel as a bulk one-column table named IDs and are
					' joined, rather than written into the SQL text.
					Dim BulkTableName As String = Cmd.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList)
					Dim Sql As New Database.Query

					Sql.Append("	SELECT		DOPRAVA_CIS_SkupinyDoprav.ID, ")
					Sql.Append("				DOPRAVA_CIS_SkupinyDoprav.NazevDopravy	")

					Sql.Append("	FROM		" & BulkTableName)
					' The join starts from the requested IDs, so each requested ID that has a group row drives one row.
					Sql.Append("	INNER JOIN	DOPRAVA_CIS_SkupinyDoprav	with (nolock)	ON	DOPRAVA_CIS_SkupinyDoprav.ID = " & BulkTableName & ".ID ")
					Sql.Append(" ")

					Cmd.CommandText = Sql.Text

					While Cmd.Read
                        ' Each row's ID comes through the join with the bulk table, so it is a key
                        ' of this list; IDs with no group row keep their default Name.
                        Dim O As TransportService = Me.Item(Cmd.ReadInt32("ID"))
                        O.Name = Cmd.ReadString("NazevDopravy")
					End While
				End Using

                If Options.IncludeTransports Then
                    ' Optional loads are queued only after names are in, and RunActions below
                    ' executes whatever was queued; with both flags False it runs nothing.
                    AddAction(Sub() FillTransports(), "FillTransports")
                End If

                If Options.IncludeParentGroups Then
                    AddAction(Sub() FillParentGroups(), "FillParentGroups")
                End If

                RunActions()
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
        End Sub

        ''' <summary>
        ''' Attaches to each group the transports whose SkupinaID points to it, then replaces them
        ''' with fully loaded Transport objects.
        ''' </summary>
        Private Sub FillTransports()
            Try
                Using Cmd As New SQLCommand
                    Dim IDs As New List(Of Integer)

                    Dim BulkTableName As String = Cmd.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList)
                    Dim Sql As New Database.Query

                    Sql.Append("	SELECT		DOPRAVA_CIS_SeznamDoprav.ID, ")
                    Sql.Append("				DOPRAVA_CIS_SeznamDoprav.SkupinaID ")
                    Sql.Append("	FROM		" & BulkTableName & " ")
                    Sql.Append("	LEFT JOIN	DOPRAVA_CIS_SeznamDoprav	with (NOLOCK)	ON	DOPRAVA_CIS_SeznamDoprav.SkupinaID = " & BulkTableName & ".ID ")
                    Cmd.CommandText = Sql.Text

                    While Cmd.Read
                        ' Only rows whose SkupinaID is a key of this list attach a transport;
                        ' other rows are skipped.
                        If ContainsKey(Cmd.ReadInt32("SkupinaID")) Then
                            Dim O As TransportService = Item(Cmd.ReadInt32("SkupinaID"))
                            Dim DopravaID As Integer = Cmd.ReadInt32("ID")
                            O.Transports.TryAdd(DopravaID, New Transport(DopravaID))

                            ' Each transport ID is gathered once, so the batch below loads every
                            ' distinct transport in one pass.
                            If Not IDs.Contains(DopravaID) Then IDs.Add(DopravaID)
                        End If
                    End While

                    ' One TransportList covers all groups, giving one load for the whole set
                    ' instead of one per group.
                    Dim OList As New TransportService.TransportList(IDs)
                    OList.Process(False)

                    For Each O As TransportService In Values.ToList
                        For Each Key As Integer In O.Transports.Keys
                            ' The placeholder made above is replaced by the loaded instance from
                            ' OList.
                            O.Transports(Key) = OList(Key)
                        Next
                    Next
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        ''' <summary>
        ''' Follows the same pattern as FillTransports over the table linking services to parent
        ''' groups: placeholders first, then one batch load, then replacement.
        ''' </summary>
        Private Sub FillParentGroups()
            Try
                Using Cmd As New SQLCommand
                    Dim IDs As New List(Of Integer)

                    Dim BulkTableName As String = Cmd.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList)
                    Dim Sql As New Database.Query

                    Sql.Append("	SELECT		DOPRAVA_TransportServiceInTransportParentGroup.TransportServiceID, ")
                    Sql.Append("				DOPRAVA_TransportServiceInTransportParentGroup.TransportParentGroupID ")
                    Sql.Append("	FROM		" & BulkTableName & " ")
                    Sql.Append("	LEFT JOIN	DOPRAVA_TransportServiceInTransportParentGroup	with (NOLOCK)	ON	DOPRAVA_TransportServiceInTransportParentGroup.TransportServiceID = " & BulkTableName & ".ID ")
                    Cmd.CommandText = Sql.Text

                    While Cmd.Read
                        If ContainsKey(Cmd.ReadInt32("TransportServiceID")) Then
                            Dim TransportServiceO As TransportService = Item(Cmd.ReadInt32("TransportServiceID"))
                            Dim TransportParentGroupID As Integer = Cmd.ReadInt32("TransportParentGroupID")
                            TransportServiceO.ParentGroups.TryAdd(TransportParentGroupID, New ParentGroup(TransportParentGroupID))

                            If Not IDs.Contains(TransportParentGroupID) Then IDs.Add(TransportParentGroupID)
                        End If
                    End While

                    Dim OList As New ParentGroupList(IDs)
                    OList.Process(False)

                    For Each TransportServiceO As TransportService In Values.ToList
                        For Each TransportParentGroupID As Integer In TransportServiceO.ParentGroups.Keys
                            ' Only parent groups the batch actually loaded replace their
                            ' placeholder; any other keeps the bare ParentGroup holding just its
                            ' ID.
                            If OList.ContainsKey(TransportParentGroupID) Then
                                TransportServiceO.ParentGroups(TransportParentGroupID) = OList(TransportParentGroupID)
                            End If
                        Next
                    Next
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub
        #End Region

        #Region "SUBCLASSES"
        ''' <summary>
        ''' Container for list parameters class
        ''' </summary>
        Public Class Params
            Public Sub New()
                ' Lang starts as _NA from its initializer and is then set here to the current
                ' session language.
                Lang = Session.Info.Language
            End Sub

            Public Property IncludeTransports As Boolean = False
            Public Property IncludeParentGroups As Boolean = False

            Public Property Lang As Languages = Languages._NA
        End Class
        #End Region
    End Class
End Namespace
