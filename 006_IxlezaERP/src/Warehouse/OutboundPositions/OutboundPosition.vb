' Manages outbound warehouse positions, the places where packed shipments (packing labels) wait
' before leaving the warehouse, and the link rows that put a label on a position. Positions are
' created with a generated unique name, loaded in bulk into a dictionary keyed by ID, and written
' back whole by Save or partly by SetArchivation. A label is placed by first removing any existing
' link, then asking GetPossibleOutboundPositionIDs for ranked candidates, then inserting a link
' row and reloading the chosen position. Every database method logs and swallows its exceptions.
' Failures come back as -1, an empty list, False or a position whose ID is -1, not as exceptions.
Imports System.Collections.Generic
Imports System.Reflection
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Transportation.PackingLabels
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.OutboundPositions

    ''' <summary>
    ''' One outbound position row. The name fields for the warehouse and users, and
    ''' FillRuleTypeText, are filled only by loading, from joined tables, and Save never writes
    ''' them.
    ''' </summary>
    Public Class OutboundPosition

#Region "Properties"

        ''' <summary>
        ''' -1 marks a position that was never loaded or saved. The assignment methods also return a
        ''' new position with this ID to signal failure.
        ''' </summary>
        Public Property ID As Integer = -1

        Public Property WarehouseID As Integer = -1
        Public Property WarehouseName As String = ""

        Public Property Name As String = ""

        Public Property CreatedDate As DateTime? = Nothing
        Public Property CreatedUserID As Integer = -1
        Public Property CreatedUserName As String = ""

        ''' <summary>
        ''' Stored and read as an integer. The candidate query treats 0 as "no limit" and any other
        ''' value as the maximum number of labels the position can hold.
        ''' </summary>
        Public Property Size As Object = 1
        ''' <summary>
        ''' Decides which candidate tiers the position can appear in when labels are matched to
        ''' positions. Only SameRecipient, SameTransport and NoRule are ever offered.
        ''' </summary>
        Public Property FillRuleType As FillRuleTypes = FillRuleTypes.NoRule
        Public Property FillRuleTypeText As String = ""

        ''' <summary>
        ''' Archived positions are left out of every candidate list, but GetIDsByWarehouse and Load
        ''' still return them.
        ''' </summary>
        Public Property IsArchived As Boolean = False
        Public Property ArchivedDate As DateTime? = Nothing
        Public Property ArchivedUserID As Integer = -1
        Public Property ArchivedUserName As String = ""

#End Region

        ''' <summary>
        ''' Sets only the ID. Every other property keeps its default until FillInternal copies a
        ''' matching row into it.
        ''' </summary>
        Public Sub New(ByVal ID As Integer)
            Me.ID = ID
        End Sub

#Region "Create"

        ''' <summary>
        ''' Returns the new position's ID, or -1 if anything fails after the row was created. In
        ''' that case the half-created row is deleted again.
        ''' </summary>
        Public Shared Function CreateNew(ByVal WarehouseID As Integer) As Integer
            ' Kept outside the Try block so the Catch can tell whether AddRow already produced a
            ' row that must be removed.
            Dim ID As Integer = -1

            Try
                'Create record
                ID = Database.Table.AddRow("SKLAD_CIS_OutboundPositions")

                'Load New OutboundPosition
                Dim NewOutboundPosition As New OutboundPosition(ID) With {
                    .WarehouseID = WarehouseID,
                    .CreatedDate = DateTime.Now(),
                    .CreatedUserID = Session.Info.User.ID
                }

                'Generate new name
                Dim Index As Integer = 1
                ' Tries New1, New2, … until no position in the same warehouse has that name. For
                ' example, with New1 and New2 taken, the loop stops at Index 3 and the name is
                ' New3. ExistsSame returns False on a query error, which also ends the loop.
                While (ExistsSame(WarehouseID, "New" & Index)) : Index += 1 : End While
                NewOutboundPosition.Name = "New" & Index

                'Save
                NewOutboundPosition.Save()

                ' Save logs its own errors instead of throwing. So the Catch below only sees
                ' failures from AddRow, the session lookup or object setup.
                Return NewOutboundPosition.ID
            Catch ex As Exception
                ' Logs the failure and removes the row inserted above, so no unnamed row is left
                ' behind.
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                'Try to delete created ID
                If ID > 0 Then Database.Table.DeleteRow("SKLAD_CIS_OutboundPositions", ID)
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' True when another position in the same warehouse already carries the name. Pass the
        ''' position's own ID as ExceptID when renaming, so the row does not clash with itself. With
        ''' the default of -1, no row is excluded unless one has that ID.
        ''' </summary>
        Public Shared Function ExistsSame(ByVal WarehouseID As Integer, ByVal Name As String, Optional ByVal ExceptID As Integer = -1) As Boolean
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query

                    Query.Append("	SELECT		ID ")
                    Query.Append("	FROM		SKLAD_CIS_OutboundPositions		with (nolock) ")
                    Query.Append("	WHERE		WarehouseID = " + DataProvider.AddParameter("WarehouseID", SqlDbType.Int, WarehouseID) + " ")
                    Query.Append("			AND	Name = " + DataProvider.AddParameter("Name", SqlDbType.NVarChar, Name) + " ")
                    Query.Append("			AND ID <> " + DataProvider.AddParameter("ID", SqlDbType.Int, ExceptID) + " ")
                    DataProvider.CommandText = Query.Text


                    ' Read reports whether at least one row came back. Only existence matters
                    ' here, not the ID.
                    Return DataProvider.Read()
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                ' A failed query counts as "no duplicate", so callers may go on with a name that
                ' was never actually checked.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns every position of the warehouse, archived ones included, in whatever order the
        ''' database gives. Returns an empty list on error.
        ''' </summary>
        Public Shared Function GetIDsByWarehouse(ByVal WarehouseID As Integer) As List(Of Integer)
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query

                    Query.Append("	SELECT		ID ")
                    Query.Append("	FROM		SKLAD_CIS_OutboundPositions		with (nolock) ")
                    Query.Append("	WHERE		WarehouseID = " + DataProvider.AddParameter("WarehouseID", SqlDbType.Int, WarehouseID) + " ")
                    DataProvider.CommandText = Query.Text

                    Return DataProvider.ExecuteList()
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return New List(Of Integer)
            End Try
        End Function

        ''' <summary>
        ''' Always returns an object, because Load(IDs) adds an entry for every requested ID before
        ''' filling. If no row exists, only the ID is set and everything else keeps its default.
        ''' </summary>
        Public Shared Function Load(ByVal ID As Integer) As OutboundPosition
            'Load positions
            Return Load(New List(Of Integer)(New Integer() {ID}))(ID)
        End Function
        ''' <summary>
        ''' Creates a placeholder for each ID, then fills all of them with one query. A duplicate ID
        ''' in the list makes Dictionary.Add throw, and nothing here catches it.
        ''' </summary>
        Public Shared Function Load(ByVal IDs As List(Of Integer)) As Dictionary(Of Integer, OutboundPosition)
            Dim Positions As New Dictionary(Of Integer, OutboundPosition)
            For Each ID As Integer In IDs
                Positions.Add(ID, New OutboundPosition(ID))
            Next

            'Fill
            FillInternal(Positions)

            Return Positions
        End Function

        ''' <summary>
        ''' Fills the given positions in place from one joined query. IDs with no matching row keep
        ''' their defaults. On an error the remaining positions stay partly or wholly unfilled, and
        ''' the error is only logged.
        ''' </summary>
        Private Shared Sub FillInternal(ByRef Positions As Dictionary(Of Integer, OutboundPosition))
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query

                    Query.Append("	SELECT		SKLAD_CIS_OutboundPositions.ID												ID, ") '0
                    Query.Append("				SKLAD_CIS_OutboundPositions.WarehouseID										WarehouseID, ") '1
                    ' Shows the warehouse as its number in brackets followed by its name, for
                    ' example "(01) Main". When no warehouse row matches, the LEFT JOIN leaves
                    ' this NULL.
                    Query.Append("				'(' + PROVOZOVNY_CIS_Sklady.Number + ') ' + PROVOZOVNY_CIS_Sklady.Name		WarehouseName, ") '2

                    Query.Append("				SKLAD_CIS_OutboundPositions.Name											Name, ") '3

                    Query.Append("				SKLAD_CIS_OutboundPositions.CreatedDate										CreatedDate, ") '4
                    Query.Append("				SKLAD_CIS_OutboundPositions.CreatedUserID									CreatedUserID, ") '5
                    Query.Append("				isnull(CreatedUser.Uzivatel, '')											CreatedUserName, ") '6

                    Query.Append("				SKLAD_CIS_OutboundPositions.Size											Size, ") '7
                    Query.Append("				SKLAD_CIS_OutboundPositions.FillRuleType									FillRuleType, ") '8
                    ' Adds a computed column that turns the stored FillRuleType number into its
                    ' enum text. The Comma call supplies the separator that the literal lines
                    ' write themselves.
                    Query.AppendEnum(Of FillRuleTypes)("SKLAD_CIS_OutboundPositions.FillRuleType", "FillRuleTypeText").Comma() '9

                    Query.Append("				SKLAD_CIS_OutboundPositions.IsArchived										IsArchived, ") '10
                    Query.Append("				SKLAD_CIS_OutboundPositions.ArchivedDate									ArchivedDate, ") '11
                    Query.Append("				SKLAD_CIS_OutboundPositions.ArchivedUserID									ArchivedUserID, ") '12
                    Query.Append("				isnull(ArchivedUser.Uzivatel, '')											ArchivedUserName, ") '13

                    ' Counts and the last label are worked out per position from the link table.
                    ' The joins below use the highest PackingLabelID as the "last" label to fetch
                    ' its transport, partner and recipient.
                    Query.Append("				isnull(PackingLabelsInfo.NumberOfPackingLabels, 0)							NumberOfPackingLabels, ") '14
                    Query.Append("				isnull(PackingLabelsInfo.LastPackingLabelID, -1)							LastPackingLabelID, ") '15
                    Query.Append("				isnull(DOPRAVA_NakladoveListy.ID_Doprava, -1)								LastPackingLabelTransportID, ") '16
                    Query.Append("				isnull(DOPRAVA_NakladoveListy.ID_Partner, -1)								LastPackingLabelPartnerID, ") '17
                    Query.Append("				isnull(DOPRAVA_NakladoveListy.ID_Prijemce, -1)								LastPackingLabelPartnerBranchID ") '18

                    Query.Append("	FROM		SKLAD_CIS_OutboundPositions				with (nolock) ")
                    Query.Append("	LEFT JOIN	PROVOZOVNY_CIS_Sklady					with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_OutboundPositions.WarehouseID ")
                    Query.Append("	LEFT JOIN	v_UZIVATELE_Jmeno		CreatedUser		with (nolock)	ON	CreatedUser.ID = SKLAD_CIS_OutboundPositions.CreatedUserID ")
                    Query.Append("	LEFT JOIN	v_UZIVATELE_Jmeno		ArchivedUser	with (nolock)	ON	ArchivedUser.ID = SKLAD_CIS_OutboundPositions.ArchivedUserID ")
                    Query.Append("	LEFT JOIN	(	SELECT		OutboundPositionID		OutboundPositionID, ")
                    Query.Append("								Count(ID)				NumberOfPackingLabels, ")
                    Query.Append("								Max(PackingLabelID)		LastPackingLabelID ")
                    Query.Append("					FROM		DOPRAVA_NakladoveListy_OutboundPositions	with (nolock) ")
                    Query.Append("					GROUP BY	OutboundPositionID ")
                    Query.Append("				) PackingLabelsInfo ON PackingLabelsInfo.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    Query.Append("	LEFT JOIN	DOPRAVA_NakladoveListy					with (nolock)	ON	DOPRAVA_NakladoveListy.ID = PackingLabelsInfo.LastPackingLabelID ")
                    ' The requested IDs go to the server as a one-column table rather than as a
                    ' literal list. An empty dictionary therefore matches no rows.
                    Query.Append("	WHERE		SKLAD_CIS_OutboundPositions.ID IN (SELECT ID FROM " & DataProvider.Bulk.Add1ColumnTable("IDs", "ID", Positions.Keys.ToList) & ") ")

                    DataProvider.CommandText = Query.Text

                    Dim OutboundPosition As OutboundPosition
                    While DataProvider.Read()
                        ' The WHERE clause limits rows to the dictionary's keys, so this lookup
                        ' finds an existing entry.
                        OutboundPosition = Positions(DataProvider.ReadInt32("ID"))

                        OutboundPosition.WarehouseID = DataProvider.ReadInt32("WarehouseID")
                        OutboundPosition.WarehouseName = DataProvider.ReadString("WarehouseName")

                        OutboundPosition.Name = DataProvider.ReadString("Name")

                        OutboundPosition.CreatedDate = DataProvider.ReadDateTime("CreatedDate")
                        OutboundPosition.CreatedUserID = DataProvider.ReadInt32("CreatedUserID")
                        OutboundPosition.CreatedUserName = DataProvider.ReadString("CreatedUserName")

                        ' The database integer is boxed into the Object-typed Size property.
                        OutboundPosition.Size = DataProvider.ReadInt32("Size")
                        ' The stored integer is converted straight to the enum, so the database
                        ' values must match the FillRuleTypes numbers.
                        OutboundPosition.FillRuleType = DataProvider.ReadInt32("FillRuleType")
                        OutboundPosition.FillRuleTypeText = DataProvider.ReadString("FillRuleTypeText")

                        ' Archived is stored as an integer flag. Only the value 1 counts as
                        ' archived.
                        OutboundPosition.IsArchived = (DataProvider.ReadInt32("IsArchived") = 1)
                        OutboundPosition.ArchivedDate = DataProvider.ReadDateTime("ArchivedDate")
                        OutboundPosition.ArchivedUserID = DataProvider.ReadInt32("ArchivedUserID")
                        OutboundPosition.ArchivedUserName = DataProvider.ReadString("ArchivedUserName")
                    End While
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub
#End Region

#Region "Save"

        ''' <summary>
        ''' Instance shortcut for the shared Save, which writes this object's current values.
        ''' </summary>
        Public Sub Save()
            Save(Me)
        End Sub
        ''' <summary>
        ''' Overwrites all stored columns of the row with the position's values, matched by ID.
        ''' Nothing is written if no row has that ID, such as a position still at -1.
        ''' </summary>
        Public Shared Sub Save(ByVal Position As OutboundPosition)
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query

                    Query.Append("	UPDATE		SKLAD_CIS_OutboundPositions ")
                    Query.Append("	SET			WarehouseID = " + DataProvider.AddParameter("WarehouseID", SqlDbType.Int, Position.WarehouseID) + ", ")

                    Query.Append("				Name = " + DataProvider.AddParameter("Name", SqlDbType.NVarChar, Position.Name) + ", ")

                    Query.Append("				CreatedDate = " + DataProvider.AddParameter("CreatedDate", SqlDbType.DateTime, Position.CreatedDate) + ", ")
                    Query.Append("				CreatedUserID = " + DataProvider.AddParameter("CreatedUserID", SqlDbType.Int, Position.CreatedUserID) + ", ")

                    Query.Append("				Size = " + DataProvider.AddParameter("Size", SqlDbType.Int, Position.Size) + ", ")
                    Query.Append("				FillRuleType = " + DataProvider.AddParameter("FillRuleType", SqlDbType.Int, Position.FillRuleType) + ", ")

                    ' The Boolean is stored as 1 or 0, matching how FillInternal and
                    ' SetArchivation read and write it.
                    Query.Append("				IsArchived = " + DataProvider.AddParameter("IsArchived", SqlDbType.Int, If(Position.IsArchived, 1, 0)) + ", ")
                    Query.Append("				ArchivedDate = " + DataProvider.AddParameter("ArchivedDate", SqlDbType.DateTime, Position.ArchivedDate) + ", ")
                    Query.Append("				ArchivedUserID = " + DataProvider.AddParameter("ArchivedUserID", SqlDbType.Int, Position.ArchivedUserID) + " ")
                    Query.Append("	WHERE		ID = " + DataProvider.AddParameter("ID", SqlDbType.Int, Position.ID) + " ")

                    DataProvider.CommandText = Query.Text

                    'Execute
                    DataProvider.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Single-ID form. It wraps the ID in a list so both forms run the same UPDATE.
        ''' </summary>
        Public Shared Sub SetArchivation(ByVal PositionID As Integer, ByVal IsArchived As Boolean)
            SetArchivation(New List(Of Integer)(New Integer() {PositionID}), IsArchived)
        End Sub
        ''' <summary>
        ''' Archives or restores all listed positions in one statement. Archiving stamps the current
        ''' time and session user. Restoring clears the date to NULL and the user to -1, the same
        ''' value a new object starts with.
        ''' </summary>
        Public Shared Sub SetArchivation(ByVal PositionIDs As List(Of Integer), ByVal IsArchived As Boolean)
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query

                    Query.Append("	UPDATE		SKLAD_CIS_OutboundPositions ")
                    Query.Append("	SET			IsArchived = " + DataProvider.AddParameter("IsArchived", SqlDbType.Int, If(IsArchived, 1, 0)) + ", ")
                    Query.Append("				ArchivedDate = " + DataProvider.AddParameter("ArchivedDate", SqlDbType.DateTime, If(IsArchived, DateTime.Now(), DBNull.Value)) + ", ")
                    Query.Append("				ArchivedUserID = " + DataProvider.AddParameter("ArchivedUserID", SqlDbType.Int, If(IsArchived, Session.Info.User.ID, -1)) + " ")
                    ' The IDs travel as a one-column table, so an empty list updates nothing.
                    Query.Append("	WHERE		ID IN ( SELECT ID FROM " + DataProvider.Bulk.Add1ColumnTable("IDs", "ID", PositionIDs) + ") ")
                    DataProvider.CommandText = Query.Text

                    DataProvider.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

#End Region

#Region "Possible Outbound Positions"

        ''' <summary>
        ''' Wraps the ranked ID list into loaded objects. Load returns a Dictionary, so callers
        ''' should not rely on its enumeration order to find the best candidate; use
        ''' GetPossibleOutboundPositionIDs for that.
        ''' </summary>
        Public Shared Function GetPossibleOutboundPositions(ByVal WarehouseID As Integer, ByVal PackingLabelID As Integer) As Dictionary(Of Integer, OutboundPosition)
            Dim IDs As List(Of Integer) = GetPossibleOutboundPositionIDs(WarehouseID, PackingLabelID)

            ' List of OutboundPositions
            If IDs.Count > 0 Then
                Return Load(IDs)
            Else
                Return New Dictionary(Of Integer, OutboundPosition)
            End If
        End Function
        ''' <summary>
        ''' Returns candidate positions for the label, best first, in six tiers. Positions already
        ''' holding labels that are not full come first: SameRecipient (1), then SameTransport (2),
        ''' then NoRule (3). Empty positions follow in the same rule order (4 to 6). Within a
        ''' tier, lower position IDs come first. Positions of any other fill rule never
        ''' appear. An empty list means no match or a failed query.
        ''' </summary>
        Public Shared Function GetPossibleOutboundPositionIDs(ByVal WarehouseID As Integer, ByVal PackingLabelID As Integer) As List(Of Integer)
            ' Each position can appear in at most one tier. Tiers 1 and 4 take only SameRecipient,
            ' 2 and 5 only SameTransport, 3 and 6 only NoRule, and each pair splits on whether the
            ' position has any links.
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query()

                    Query.Append("SELECT		DTBL.OutboundPositionID			ID ")
                    Query.Append("FROM		(	SELECT		1									Priority, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID		SortIndex, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID      OutboundPositionID ")
                    Query.Append("				FROM		SKLAD_CIS_OutboundPositions     with (nolock) ")
                    Query.Append("				LEFT JOIN	(   SELECT		OutboundPositionID			OutboundPositionID, ")
                    Query.Append("											Count(ID)					NumberOfPackingLabels, ")
                    ' Positions are matched against their lowest PackingLabelID, the first label
                    ' placed there, rather than the most recent one that FillInternal reports.
                    Query.Append("											Min(PackingLabelID)			FirstPackingLabelID ")
                    Query.Append("								FROM		DOPRAVA_NakladoveListy_OutboundPositions        with (nolock) ")
                    Query.Append("								GROUP BY	OutboundPositionID ")
                    Query.Append("							) Joins	ON	joins.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    Query.Append("				LEFT JOIN	DOPRAVA_NakladoveListy			with (nolock)	ON	DOPRAVA_NakladoveListy.ID = Joins.FirstPackingLabelID ")
                    Query.Append("				WHERE       SKLAD_CIS_OutboundPositions.WarehouseID = @WarehouseID ")
                    ' The enum values are written into the text as numbers, so stored FillRuleType
                    ' values must equal these enum numbers.
                    Query.Append("						AND SKLAD_CIS_OutboundPositions.FillRuleType = " & CInt(FillRuleTypes.SameRecipient) & " ")
                    ' Size 0 means unlimited. Otherwise the position needs free room: with Size 3
                    ' it qualifies while it holds 2 labels, but not once it holds 3.
                    Query.Append("						AND (SKLAD_CIS_OutboundPositions.Size = 0 OR SKLAD_CIS_OutboundPositions.Size > NumberOfPackingLabels) ")
                    ' Limits this tier to positions that already hold labels. Empty positions are
                    ' handled by tiers 4 to 6.
                    Query.Append("						AND Joins.OutboundPositionID Is Not null ")
                    ' Each attribute of the position's first label must equal the same attribute
                    ' of the label being placed. If that label does not exist, or either side is
                    ' NULL, the comparison fails and the position is skipped.
                    Query.Append("						AND DOPRAVA_NakladoveListy.ID_Doprava = (SELECT ID_Doprava FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = @PackingLabelID) ")
                    Query.Append("						AND DOPRAVA_NakladoveListy.IsInterBranch = (SELECT IsInterBranch FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = @PackingLabelID) ")
                    Query.Append("						AND DOPRAVA_NakladoveListy.ID_Partner = (SELECT ID_Partner FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = @PackingLabelID) ")
                    Query.Append("						AND DOPRAVA_NakladoveListy.ID_Prijemce = (SELECT ID_Prijemce FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = @PackingLabelID) ")
                    Query.Append("				UNION ALL ")
                    Query.Append("				SELECT		2									Priority, ")
                    Query.Append("			                SKLAD_CIS_OutboundPositions.ID      SortIndex, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID		OutboundPositionID ")
                    Query.Append("				FROM SKLAD_CIS_OutboundPositions     with (nolock) ")
                    Query.Append("				LEFT JOIN	(   SELECT		OutboundPositionID			OutboundPositionID, ")
                    Query.Append("											Count(ID)					NumberOfPackingLabels, ")
                    Query.Append("											Min(PackingLabelID)			FirstPackingLabelID ")
                    Query.Append("								FROM		DOPRAVA_NakladoveListy_OutboundPositions        with (nolock) ")
                    Query.Append("								GROUP BY	OutboundPositionID ")
                    Query.Append("							) Joins	ON	joins.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    Query.Append("				LEFT JOIN	DOPRAVA_NakladoveListy			with (nolock)	ON	DOPRAVA_NakladoveListy.ID = Joins.FirstPackingLabelID ")
                    Query.Append("				WHERE       SKLAD_CIS_OutboundPositions.WarehouseID = @WarehouseID ")
                    ' SameTransport compares only the transport (ID_Doprava), so labels for
                    ' different partners and recipients can share the position.
                    Query.Append("						AND SKLAD_CIS_OutboundPositions.FillRuleType = " & CInt(FillRuleTypes.SameTransport) & " ")
                    Query.Append("						AND (SKLAD_CIS_OutboundPositions.Size = 0 OR SKLAD_CIS_OutboundPositions.Size > NumberOfPackingLabels) ")
                    Query.Append("						AND Joins.OutboundPositionID Is Not null ")
                    Query.Append("						AND DOPRAVA_NakladoveListy.ID_Doprava = (SELECT ID_Doprava FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = @PackingLabelID) ")
                    Query.Append("				UNION ALL ")
                    Query.Append("				SELECT		3									Priority, ")
                    Query.Append("			                SKLAD_CIS_OutboundPositions.ID      SortIndex, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID		OutboundPositionID ")
                    Query.Append("				FROM		SKLAD_CIS_OutboundPositions     with (nolock) ")
                    Query.Append("				LEFT JOIN	(   SELECT		OutboundPositionID			OutboundPositionID, ")
                    Query.Append("											Count(ID)					NumberOfPackingLabels, ")
                    Query.Append("											Min(PackingLabelID)			FirstPackingLabelID ")
                    Query.Append("								FROM		DOPRAVA_NakladoveListy_OutboundPositions        with (nolock) ")
                    Query.Append("								GROUP BY	OutboundPositionID ")
                    Query.Append("							) Joins	ON	joins.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    ' NoRule positions need no join to the label table: any label fits while there
                    ' is room.
                    Query.Append("				WHERE       SKLAD_CIS_OutboundPositions.WarehouseID = @WarehouseID ")
                    Query.Append("						AND SKLAD_CIS_OutboundPositions.FillRuleType = " & CInt(FillRuleTypes.NoRule) & " ")
                    Query.Append("						AND (SKLAD_CIS_OutboundPositions.Size = 0 OR SKLAD_CIS_OutboundPositions.Size > NumberOfPackingLabels) ")
                    Query.Append("						AND Joins.OutboundPositionID Is Not null ")
                    Query.Append("				UNION ALL ")
                    Query.Append("				SELECT		4									Priority, ")
                    Query.Append("			                SKLAD_CIS_OutboundPositions.ID      SortIndex, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID		OutboundPositionID ")
                    Query.Append("				FROM		SKLAD_CIS_OutboundPositions     with (nolock) ")
                    Query.Append("				LEFT JOIN	(   SELECT		OutboundPositionID			OutboundPositionID, ")
                    Query.Append("											Count(ID)					NumberOfPackingLabels, ")
                    Query.Append("											Min(PackingLabelID)			FirstPackingLabelID ")
                    Query.Append("								FROM		DOPRAVA_NakladoveListy_OutboundPositions        with (nolock) ")
                    Query.Append("								GROUP BY	OutboundPositionID ")
                    Query.Append("							) Joins	ON	joins.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    ' The empty-position tiers skip the Size check. A position with no links is
                    ' offered whatever its Size.
                    Query.Append("				WHERE       SKLAD_CIS_OutboundPositions.WarehouseID = @WarehouseID ")
                    Query.Append("						AND SKLAD_CIS_OutboundPositions.FillRuleType = " & CInt(FillRuleTypes.SameRecipient) & " ")
                    Query.Append("						AND Joins.OutboundPositionID Is null ")
                    Query.Append("				UNION ALL ")
                    Query.Append("				SELECT		5									Priority, ")
                    Query.Append("			                SKLAD_CIS_OutboundPositions.ID      SortIndex, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID		OutboundPositionID ")
                    Query.Append("				FROM		SKLAD_CIS_OutboundPositions     with (nolock) ")
                    Query.Append("				LEFT JOIN	(   SELECT		OutboundPositionID			OutboundPositionID, ")
                    Query.Append("											Count(ID)					NumberOfPackingLabels, ")
                    Query.Append("											Min(PackingLabelID)			FirstPackingLabelID ")
                    Query.Append("								FROM		DOPRAVA_NakladoveListy_OutboundPositions        with (nolock) ")
                    Query.Append("								GROUP BY	OutboundPositionID ")
                    Query.Append("							) Joins	ON	joins.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    Query.Append("				WHERE       SKLAD_CIS_OutboundPositions.WarehouseID = @WarehouseID ")
                    Query.Append("						AND SKLAD_CIS_OutboundPositions.FillRuleType = " & CInt(FillRuleTypes.SameTransport) & " ")
                    Query.Append("						AND Joins.OutboundPositionID Is null ")
                    Query.Append("				UNION ALL ")
                    Query.Append("				SELECT		6									Priority, ")
                    Query.Append("			                SKLAD_CIS_OutboundPositions.ID      SortIndex, ")
                    Query.Append("							SKLAD_CIS_OutboundPositions.ID		OutboundPositionID ")
                    Query.Append("				FROM		SKLAD_CIS_OutboundPositions     with (nolock) ")
                    Query.Append("				LEFT JOIN	(   SELECT		OutboundPositionID			OutboundPositionID, ")
                    Query.Append("											Count(ID)					NumberOfPackingLabels, ")
                    Query.Append("											Min(PackingLabelID)			FirstPackingLabelID ")
                    Query.Append("								FROM		DOPRAVA_NakladoveListy_OutboundPositions        with (nolock) ")
                    Query.Append("								GROUP BY	OutboundPositionID ")
                    Query.Append("							) Joins	ON	joins.OutboundPositionID = SKLAD_CIS_OutboundPositions.ID ")
                    Query.Append("				WHERE       SKLAD_CIS_OutboundPositions.WarehouseID = @WarehouseID ")
                    Query.Append("						AND SKLAD_CIS_OutboundPositions.FillRuleType = " & CInt(FillRuleTypes.NoRule) & " ")
                    Query.Append("						AND Joins.OutboundPositionID Is null ")
                    Query.Append("			) DTBL ")
                    ' Archived positions are removed once here for all six tiers, instead of in
                    ' each branch.
                    Query.Append("WHERE		DTBL.OutboundPositionID NOT IN (SELECT ID FROM SKLAD_CIS_OutboundPositions with (nolock) WHERE IsArchived = 1) ")
                    ' Priority first, then position ID. For example, position 7 in tier 2 comes
                    ' before position 3 in tier 4.
                    Query.Append("ORDER BY	Priority, SortIndex ")
                    ' The text refers to @WarehouseID and @PackingLabelID directly, several times
                    ' each. So the values are bound once here by name rather than built into each
                    ' branch.
                    DataProvider.AddParameter("WarehouseID", SqlDbType.Int, WarehouseID)
                    DataProvider.AddParameter("PackingLabelID", SqlDbType.Int, PackingLabelID)
                    DataProvider.CommandText = Query.Text

                    ' ExecuteList collects the single ID column in query order, so the first
                    ' element is the best candidate.
                    Return DataProvider.ExecuteList()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return New List(Of Integer)
            End Try
        End Function

#End Region

#Region "Assign to outbound position (PackingLabel-OutboundPosition)"

        ''' <summary>
        ''' Places the label on a position the caller chose, but only if that position is among the
        ''' current candidates. On success it returns the freshly loaded position; on rejection or
        ''' error it returns a position with ID -1.
        ''' </summary>
        Public Shared Function AssignOutboundPosition(ByVal WarehouseID As Integer, ByVal PackingLabelID As Integer, ByVal OutboundPositionID As Integer) As OutboundPosition
            Try
                ' The label leaves its current position before validation. If the chosen position
                ' is then rejected, the label goes back to the position it left.
                Dim PreviousOutboundPositionID As Integer = PackingLabel.OutboundPositionID(PackingLabelID)
                ' The label is unlinked before the candidates are computed. This way its own link
                ' neither uses up the Size of its current position nor leaves a second link row
                ' after the insert.
                If PackingLabel.HasOutboundPosition(PackingLabelID) Then RemoveFromOutboundPosition(PackingLabelID)

                ' Assign OutboundPosition to PackingLabel - check, if is OutboundPosition corrently assigned
                If OutboundPositionID > 0 Then
                    ' Candidates are recomputed here rather than trusted from the caller, because
                    ' positions may have filled up or changed rules since the list was shown.
                    Dim IDs As List(Of Integer) = GetPossibleOutboundPositionIDs(WarehouseID, PackingLabelID)
                    If IDs.Count > 0 AndAlso IDs.Contains(OutboundPositionID) Then
                        Return AssignOutboundPosition(PackingLabelID, OutboundPositionID)
                    Else
                        ' The label is relinked directly, without the candidate check, so it
                        ' returns to where it was even if that position would no longer qualify.
                        If PreviousOutboundPositionID > 0 Then AssignOutboundPosition(PackingLabelID, PreviousOutboundPositionID)
                        Return New OutboundPosition(-1)
                    End If
                End If
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return New OutboundPosition(-1)
            End Try
        End Function

        ''' <summary>
        ''' Puts the label on the top-ranked candidate. If there is none, the label ends up with no
        ''' position, since the removal above is not undone.
        ''' </summary>
        Public Shared Function AssignOutboundPositionAutomatically(ByVal WarehouseID As Integer, ByVal PackingLabelID As Integer) As OutboundPosition
            Try
                If PackingLabel.HasOutboundPosition(PackingLabelID) Then RemoveFromOutboundPosition(PackingLabelID)

                ' Assign first possible OutboundPosition to PackingLabel
                Dim IDs As List(Of Integer) = GetPossibleOutboundPositionIDs(WarehouseID, PackingLabelID)
                If IDs.Count > 0 Then
                    ' First() is the highest-priority, lowest-ID candidate because of the ORDER BY
                    ' in GetPossibleOutboundPositionIDs.
                    Return AssignOutboundPosition(PackingLabelID, IDs.First())
                Else
                    Return New OutboundPosition(-1)
                End If
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return New OutboundPosition(-1)
            End Try
        End Function

        ''' <summary>
        ''' Inserts the link row without any checks and returns the reloaded position. Callers must
        ''' remove the label's old link first and validate the target.
        ''' </summary>
        Private Shared Function AssignOutboundPosition(ByVal PackingLabelID As Integer, ByVal OutboundPositionID As Integer) As OutboundPosition
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query()

                    Query.Append("INSERT INTO	DOPRAVA_NakladoveListy_OutboundPositions (OutboundPositionID, PackingLabelID) ")
                    Query.Append("SELECT		@OutboundPositionID, @PackingLabelID ")
                    DataProvider.AddParameter("OutboundPositionID", SqlDbType.Int, OutboundPositionID)
                    DataProvider.AddParameter("PackingLabelID", SqlDbType.Int, PackingLabelID)
                    DataProvider.CommandText = Query.Text

                    DataProvider.ExecuteNonQuery()

                    ' Reloading after the insert gives callers the position's current state,
                    ' including its updated label count.
                    Return Load(OutboundPositionID)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return New OutboundPosition(-1)
            End Try
        End Function

        ''' <summary>
        ''' Single-label form. Errors are logged here as well as in the list form.
        ''' </summary>
        Public Shared Sub RemoveFromOutboundPosition(ByVal PackingLabelID As Integer)
            Try
                RemoveFromOutboundPositions(New List(Of Integer)(New Integer() {PackingLabelID}))
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Deletes every link row for the listed labels, whichever positions they are on. An empty
        ''' list deletes nothing.
        ''' </summary>
        Public Shared Sub RemoveFromOutboundPositions(ByVal PackingLabelIDs As List(Of Integer))
            Try
                Using DataProvider As New SQLClient.SQLCommand()
                    Dim Query As New Database.Query

                    Query.Append("	DELETE FROM		DOPRAVA_NakladoveListy_OutboundPositions ")
                    ' The label IDs go to the server as a one-column table, the same pattern used
                    ' for position IDs in Load and SetArchivation.
                    Query.Append("	WHERE			PackingLabelID IN (SELECT ID FROM " & DataProvider.Bulk.Add1ColumnTable("IDs", "ID", PackingLabelIDs) & ") ")
                    Query.Append("	 ")
                    DataProvider.CommandText = Query.Text

                    DataProvider.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

#End Region

    End Class

End Namespace
