' Stores and moves along a warehouse stock-count record in INVENTURA_Dynamic_Inventory, together
' with its orders in INVENTURA_Dynamic_Order and its convertor items and matches. CreateInventory
' inserts a row and fills it according to the inventory type. LoadInventory reads that row back
' into a DynamicInventory, and FinishFirstPhase and FinishSecondPhase then stamp each phase as
' done. For fast inventories, the convertor members rebuild a list of old position texts and build
' queries over items, target positions and stored matches. ConvertorMatch writes item-to-position
' matches, which Convertor_LoadMatches regroups and Convertor_DeleteMatches removes. Nearly every
' method logs exceptions and returns a neutral value such as -1, an empty list or an empty query,
' but GetUnfinishedPhaseTwoInfo rethrows.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.Config.[Global].Products.General

Namespace Warehouse.Inventory


    ''' <summary>
    ''' An instance is a snapshot of one inventory row, filled by LoadInventory. An ID of -1 marks
    ''' an instance that was never loaded or whose load failed, and the instance methods below only
    ''' touch the database when ID is greater than zero.
    ''' </summary>
    Public Class DynamicInventory

#Region "Properties"

        ' Fields
        Public Property ID As Integer = -1
        ''' <summary>
        ''' Like the other ID properties here, -1 means "not set". LoadInventory keeps that meaning
        ''' by converting database values with -1 as the fallback.
        ''' </summary>
        Public Property WarehouseID As Integer = -1
        ''' <summary>
        ''' Built by LoadInventory as "(number) name" from the warehouse table. A missing number or
        ''' name becomes empty text, so a warehouse without a number reads "() name".
        ''' </summary>
        Public Property WarehouseName As String = ""
        ''' <summary>
        ''' This is the location system the count starts from. LoadInventory copies LocationSystemID
        ''' into it when it reads as -1, so From and To always hold usable values after a load.
        ''' </summary>
        Public Property LocationSystemFromID As Integer = -1
        Public Property LocationSystemFrom As String = ""
        ''' <summary>
        ''' This is the target location system. The convertor queries for positions use it, while
        ''' the convertor item methods switch on LocationSystemFromID instead.
        ''' </summary>
        Public Property LocationSystemID As Integer = -1
        Public Property LocationSystem As String = ""
        Public Property Note As String = ""
        Public Property CreatedDate As Date? = Nothing
        Public Property CreatedUserID As Integer = -1
        Public Property CreatedUserName As String = ""
        ''' <summary>
        ''' Written only for FullInventory, from the create option
        ''' PositionIDForProductsWithoutPosition. Other inventory types leave the column as
        ''' Table.AddRow created it.
        ''' </summary>
        Public Property TemporaryPositionID As Integer = -1
        Public Property FirstPhaseFinished As Boolean = False
        ''' <summary>
        ''' Declared nullable, but LoadInventory stores Date.MinValue rather than Nothing when the
        ''' column is NULL. Test for MinValue to detect "not finished".
        ''' </summary>
        Public Property FirstPhaseFinishedDate As Date? = Nothing
        Public Property FirstPhaseFinishedUserID As Integer = -1
        Public Property FirstPhaseFinishedUserName As String = ""

        Public Property SecondPhaseFinished As Boolean = False
        ''' <summary>
        ''' Loaded from the FinnishedDate column. FinishSecondPhase writes that column, not one
        ''' named after the second phase.
        ''' </summary>
        Public Property SecondPhaseFinishedDate As Date? = Nothing
        Public Property SecondPhaseFinishedUserID As Integer = -1
        Public Property SecondPhaseFinishedUserName As String = ""
        ''' <summary>
        ''' Decides which columns CreateInventory writes. The Convertor_GetSQLSelect* builders
        ''' return an empty query for any type other than FastInventory.
        ''' </summary>
        Public Property InventoryType As InventoryType = InventoryType.FullInventory

        ''' <summary>
        ''' Both protocol IDs are only read here. LoadInventory maps them from their same-named
        ''' columns, and -1 stands for none.
        ''' </summary>
        Public Property PhysicalCorrectionsProtocolID As Integer = -1
        Public Property PositionCorrectionsProtocolID As Integer = -1

        ' Pomocne udaje
        Public Property InventoryOrderIDs As New SortedList(Of Integer, PositionOrderItem)

#End Region

#Region "Shared Methods"

        ''' <summary>
        ''' Returns the new inventory ID, or -1 when the options are invalid, Table.AddRow gives no
        ''' positive ID, or any step throws. The row is created first with Table.AddRow, and one
        ''' UPDATE per inventory type then fills it. Any other InventoryType leaves the new row
        ''' unfilled but still returns its ID.
        ''' </summary>
        Public Shared Function CreateInventory(CreateOptions As CreateOptions) As Integer
            Using DBCmd As New SQLCommand
                Try
                    ' Validation runs before Table.AddRow, so invalid options leave no empty row
                    ' behind.
                    If CreateOptions.IsValid = False Then Return -1

                    Dim ID As Integer = CInt(Table.AddRow("INVENTURA_Dynamic_Inventory"))
                    If ID > 0 Then

                        ' The three branches differ only in their source columns. Fast and Full
                        ' write a from/to pair of location systems, Full also writes
                        ' TemporaryPositionID, and CycleCount writes a single LocationSystemID and
                        ' no LocationSystemFromID.
                        Select Case CreateOptions.InventoryType
                            Case InventoryType.FastInventory
                                ' The command starts empty, so appending yields just this UPDATE.
                                ' The values go in as parameters, while the new ID, an integer
                                ' from Table.AddRow, is concatenated directly.
                                DBCmd.CommandText &= "
	UPDATE		INVENTURA_Dynamic_Inventory 
	SET			InventoryType			= " & DBCmd.AddParameter("@InventoryType", SqlDbType.Int, CreateOptions.InventoryType) & ", 
				WarehouseID				= " & DBCmd.AddParameter("@WarehouseID", SqlDbType.Int, CreateOptions.WarehouseID) & ", 
				LocationSystemFromID	= " & DBCmd.AddParameter("@LocationSystemFromID", SqlDbType.Int, CreateOptions.FastInventory.LocationSystemFrom) & ", 
				LocationSystemID		= " & DBCmd.AddParameter("@LocationSystemID", SqlDbType.Int, CreateOptions.FastInventory.LocationSystemTo) & ", 
				CreatedDate				= " & DBCmd.AddParameter("@CreatedDate", SqlDbType.DateTime, Date.Now) & ", 
				CreatedUserID			= " & DBCmd.AddParameter("@CreatedUserID", SqlDbType.Int, Session.Info.User.ID) & " 
	WHERE		ID = " & ID & " "
                                DBCmd.ExecuteNonQuery()

                            Case InventoryType.FullInventory
                                DBCmd.CommandText &= "
	UPDATE		INVENTURA_Dynamic_Inventory 
	SET			InventoryType			= " & DBCmd.AddParameter("@InventoryType", SqlDbType.Int, CreateOptions.InventoryType) & ", 
				WarehouseID				= " & DBCmd.AddParameter("@WarehouseID", SqlDbType.Int, CreateOptions.WarehouseID) & ", 
				LocationSystemFromID	= " & DBCmd.AddParameter("@LocationSystemFromID", SqlDbType.Int, CreateOptions.FullInventory.LocationSystemFrom) & ", 
				LocationSystemID		= " & DBCmd.AddParameter("@LocationSystemID", SqlDbType.Int, CreateOptions.FullInventory.LocationSystemTo) & ", 
				CreatedDate				= " & DBCmd.AddParameter("@CreatedDate", SqlDbType.DateTime, Date.Now) & ", 
				CreatedUserID			= " & DBCmd.AddParameter("@CreatedUserID", SqlDbType.Int, Session.Info.User.ID) & ", 
				TemporaryPositionID		= " & DBCmd.AddParameter("@TemporaryPositionID", SqlDbType.Int, CreateOptions.FullInventory.PositionIDForProductsWithoutPosition) & " 
	WHERE		ID = " & ID & " "
                                DBCmd.ExecuteNonQuery()

                            Case InventoryType.CycleCount
                                ' CycleCount has only one location system. LoadInventory later
                                ' copies LocationSystemID into the From pair because this UPDATE
                                ' leaves LocationSystemFromID unwritten.
                                DBCmd.CommandText &= "
	UPDATE		INVENTURA_Dynamic_Inventory 
	SET			InventoryType			= " & DBCmd.AddParameter("@InventoryType", SqlDbType.Int, CreateOptions.InventoryType) & ", 
				WarehouseID				= " & DBCmd.AddParameter("@WarehouseID", SqlDbType.Int, CreateOptions.WarehouseID) & ", 
				LocationSystemID		= " & DBCmd.AddParameter("@LocationSystemID", SqlDbType.Int, CreateOptions.CycleCount.LocationSystem) & ", 
				CreatedDate				= " & DBCmd.AddParameter("@CreatedDate", SqlDbType.DateTime, Date.Now) & ", 
				CreatedUserID			= " & DBCmd.AddParameter("@CreatedUserID", SqlDbType.Int, Session.Info.User.ID) & " 
	WHERE		ID = " & ID & " "
                                DBCmd.ExecuteNonQuery()
                        End Select

                        Return ID
                    End If

                    Return -1
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Returns a filled DynamicInventory, or a fresh instance with ID -1 when no row matches or
        ''' an exception is logged. Callers must check ID &gt; 0 rather than Nothing.
        ''' </summary>
        Public Shared Function LoadInventory(InventoryID As Integer) As DynamicInventory
            Using DBCmd As New SQLCommand()
                Try
                    ' NOLOCK reads may see uncommitted data. The three joins to v_UZIVATELE_Jmeno
                    ' under different aliases resolve creator, first-phase and second-phase user
                    ' names, and each missing name becomes empty text.
                    DBCmd.CommandText &= "
	SELECT		INVENTURA_Dynamic_Inventory.ID																					ID, 
				INVENTURA_Dynamic_Inventory.InventoryType																		InventoryType, 
				INVENTURA_Dynamic_Inventory.WarehouseID																			WarehouseID, 
				'(' + isnull(PROVOZOVNY_CIS_Sklady.Number, '') + ') ' + isnull(PROVOZOVNY_CIS_Sklady.Name, '')			WarehouseName, 
				INVENTURA_Dynamic_Inventory.LocationSystemFromID																LocationSystemFromID, 
" & ERPTypeExtensions.SQLAppendEnum(Of WhsLocationSystem)("				", "INVENTURA_Dynamic_Inventory.LocationSystemFromID", "") & "	LocationSystemFrom, 
				INVENTURA_Dynamic_Inventory.LocationSystemID																	LocationSystemID, 
" & ERPTypeExtensions.SQLAppendEnum(Of WhsLocationSystem)("				", "INVENTURA_Dynamic_Inventory.LocationSystemID", "") & "	LocationSystem, 
				INVENTURA_Dynamic_Inventory.Note																				Note, 
				INVENTURA_Dynamic_Inventory.CreatedDate																			CreatedDate, 
				INVENTURA_Dynamic_Inventory.CreatedUserID																		CreatedUserID, 
				isnull(CreatedUser.Uzivatel, '')																				CreatedUserName, 
				INVENTURA_Dynamic_Inventory.TemporaryPositionID																	TemporaryPositionID, 
				INVENTURA_Dynamic_Inventory.FirstPhaseFinished																	FirstPhaseFinished, 
				INVENTURA_Dynamic_Inventory.FirstPhaseFinishedDate																FirstPhaseFinishedDate, 
				INVENTURA_Dynamic_Inventory.FirstPhaseFinishedUserID															FirstPhaseFinishedUserID, 
				isnull(FirstPhaseFinishedUser.Uzivatel, '')																		FirstPhaseFinishedUserName, 
				INVENTURA_Dynamic_Inventory.SecondPhaseFinished																	SecondPhaseFinished, 
				INVENTURA_Dynamic_Inventory.FinnishedDate																		SecondPhaseFinishedDate, 
				INVENTURA_Dynamic_Inventory.FinnishedUserID																		SecondPhaseFinishedUserID, 
				isnull(SecondPhaseFinishedUser.Uzivatel, '')																	SecondPhaseFinishedUserName, 
				INVENTURA_Dynamic_Inventory.PositionCorrectionsProtocolID														PositionCorrectionsProtocolID, 
				INVENTURA_Dynamic_Inventory.PhysicalCorrectionsProtocolID														PhysicalCorrectionsProtocolID 
	FROM		INVENTURA_Dynamic_Inventory						WITH (NOLOCK) 
	LEFT JOIN	PROVOZOVNY_CIS_Sklady							WITH (NOLOCK) ON PROVOZOVNY_CIS_Sklady.ID = INVENTURA_Dynamic_Inventory.WarehouseID 
	LEFT JOIN	v_UZIVATELE_Jmeno	CreatedUser					WITH (NOLOCK) ON CreatedUser.ID = INVENTURA_Dynamic_Inventory.CreatedUserID 
	LEFT JOIN	v_UZIVATELE_Jmeno	FirstPhaseFinishedUser		WITH (NOLOCK) ON FirstPhaseFinishedUser.ID = INVENTURA_Dynamic_Inventory.FirstPhaseFinishedUserID 
	LEFT JOIN	v_UZIVATELE_Jmeno	SecondPhaseFinishedUser		WITH (NOLOCK) ON SecondPhaseFinishedUser.ID = INVENTURA_Dynamic_Inventory.FinnishedUserID 
	WHERE		INVENTURA_Dynamic_Inventory.ID = @ID  "

                    ' Only @ID goes in through AddWithValue. Unlike the UPDATE methods, this query
                    ' names its parameter inline instead of taking the name from AddParameter.
                    DBCmd.Parameters.AddWithValue("@ID", InventoryID)

                    If DBCmd.Read Then
                        Dim Inventory As New DynamicInventory

                        Inventory.ID = DBCmd.Reader("ID").ToString.ToInt32(-1)
                        ' No fallback is passed here, and the resulting integer is assigned
                        ' straight into the InventoryType enum property.
                        Inventory.InventoryType = DBCmd.Reader("InventoryType").ToString.ToInt32
                        Inventory.WarehouseID = DBCmd.Reader("WarehouseID").ToString.ToInt32(-1)
                        Inventory.WarehouseName = DBCmd.Reader("WarehouseName").ToString.Trim
                        Inventory.LocationSystemFromID = DBCmd.Reader("LocationSystemFromID").ToString.ToInt32(-1)
                        Inventory.LocationSystemFrom = DBCmd.Reader("LocationSystemFrom").ToString.Trim
                        Inventory.LocationSystemID = DBCmd.Reader("LocationSystemID").ToString.ToInt32(-1)
                        Inventory.LocationSystem = DBCmd.Reader("LocationSystem").ToString.Trim
                        ' Example: a CycleCount row has LocationSystemID 2 and reads
                        ' LocationSystemFromID as -1. After this block both IDs are 2 and both
                        ' texts match.
                        If Inventory.LocationSystemFromID = -1 Then
                            Inventory.LocationSystemFromID = Inventory.LocationSystemID
                            Inventory.LocationSystemFrom = Inventory.LocationSystem
                        End If

                        Inventory.Note = DBCmd.Reader("Note").ToString.Trim
                        ' Each of the three nullable dates follows this pattern. DBNull becomes
                        ' Date.MinValue, and any other value goes through its string form and
                        ' ToDate.
                        Inventory.CreatedDate = If(DBCmd.Reader("CreatedDate") Is DBNull.Value, Date.MinValue, DBCmd.Reader("CreatedDate").ToString.ToDate)
                        Inventory.CreatedUserID = DBCmd.Reader("CreatedUserID").ToString.ToInt32(-1)
                        Inventory.CreatedUserName = DBCmd.Reader("CreatedUserName").ToString.Trim
                        Inventory.TemporaryPositionID = DBCmd.Reader("TemporaryPositionID").ToString.ToInt32(-1)
                        ' The bit column is read through its string form, "True" or "False", and
                        ' then ToBoolean.
                        Inventory.FirstPhaseFinished = DBCmd.Reader("FirstPhaseFinished").ToString.ToBoolean
                        Inventory.FirstPhaseFinishedDate = If(DBCmd.Reader("FirstPhaseFinishedDate") Is DBNull.Value, Date.MinValue, DBCmd.Reader("FirstPhaseFinishedDate").ToString.ToDate)
                        Inventory.FirstPhaseFinishedUserID = DBCmd.Reader("FirstPhaseFinishedUserID").ToString.ToInt32(-1)
                        Inventory.FirstPhaseFinishedUserName = DBCmd.Reader("FirstPhaseFinishedUserName").ToString.Trim
                        Inventory.SecondPhaseFinished = DBCmd.Reader("SecondPhaseFinished").ToString.ToBoolean
                        Inventory.SecondPhaseFinishedDate = If(DBCmd.Reader("SecondPhaseFinishedDate") Is DBNull.Value, Date.MinValue, DBCmd.Reader("SecondPhaseFinishedDate").ToString.ToDate)
                        Inventory.SecondPhaseFinishedUserID = DBCmd.Reader("SecondPhaseFinishedUserID").ToString.ToInt32(-1)
                        Inventory.SecondPhaseFinishedUserName = DBCmd.Reader("SecondPhaseFinishedUserName").ToString.Trim
                        Inventory.PositionCorrectionsProtocolID = DBCmd.Reader("PositionCorrectionsProtocolID").ToString.ToInt32(-1)
                        Inventory.PhysicalCorrectionsProtocolID = DBCmd.Reader("PhysicalCorrectionsProtocolID").ToString.ToInt32(-1)

                        Return Inventory
                    End If

                    ' Reached when the query returns no row, giving the same ID -1 instance as the
                    ' error path.
                    Return New DynamicInventory

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New DynamicInventory
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Does nothing for IDs of zero or less. A Nothing note is stored as empty text, and longer
        ''' notes are cut to their first 250 characters; for example, a 300-character note keeps
        ''' characters 1 to 250.
        ''' </summary>
        Public Shared Sub UpdateNote(InventoryID As Integer, Note As String)
            Using DBCmd As New SQLCommand()
                Try
                    If InventoryID > 0 Then
                        DBCmd.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Inventory 
	SET			Note = " & DBCmd.AddParameter("@Note", SqlDbType.NVarChar, Left(If(Note, ""), 250)) & " 
	WHERE		ID = " & InventoryID & " "
                        DBCmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Writes the finished flag, server time and current user, then sets only
        ''' FirstPhaseFinished on this instance. FirstPhaseFinishedDate and the user fields keep
        ''' their old values until LoadInventory is called again.
        ''' </summary>
        Public Sub FinishFirstPhase()
            Using DBCmd As New SQLCommand()
                Try
                    If ID > 0 Then
                        DBCmd.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Inventory 
	SET			FirstPhaseFinished = 1, 
				FirstPhaseFinishedDate = GetDate(), 
				FirstPhaseFinishedUserID = " & Session.Info.User.ID & " 
	WHERE		ID = " & ID & " "
                        DBCmd.ExecuteNonQuery()
                        FirstPhaseFinished = True
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Mirrors FinishFirstPhase but writes the FinnishedDate and FinnishedUserID columns, which
        ''' LoadInventory reads back as the SecondPhaseFinished* properties. Only the in-memory
        ''' SecondPhaseFinished flag is updated.
        ''' </summary>
        Public Sub FinishSecondPhase()
            Using DBCmd As New SQLCommand()
                Try
                    If ID > 0 Then
                        DBCmd.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Inventory 
	SET			SecondPhaseFinished = 1, 
				FinnishedDate = GetDate(), 
				FinnishedUserID = " & Session.Info.User.ID & " 
	WHERE		ID = " & ID & " "
                        DBCmd.ExecuteNonQuery()
                        SecondPhaseFinished = True
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        Public Function AreAllThePositionsMatched() As Boolean
            Using DBCmd As New SQLCommand()
                Try
                    Return False
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return True
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Counts this inventory's orders whose Status is not 4 and returns True only when that
        ''' count is zero. An inventory with no orders at all therefore returns True, while ID &lt;=
        ''' 0 or a logged error returns False.
        ''' </summary>
        Public Function AreAllOrdersFinished() As Boolean
            Using DBCmd As New SQLCommand()
                Try
                    If ID > 0 Then
                        DBCmd.CommandText = "
	SELECT		COUNT(ID) NumberOfOrders 
	FROM		INVENTURA_Dynamic_Order with (nolock) 
	WHERE		InventoryID = " & ID & " 
			AND Status <> 4 
	 "
                        Return If(DBCmd.ScalarInt32 > 0, False, True)
                    End If

                    Return False
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Three distinct results: 0 for an ID of zero or less, -1 when the query throws, otherwise
        ''' the count of order rows. DeleteInventory depends on this by deleting only on an exact 0.
        ''' </summary>
        Public Shared Function NumberOfOrders(InventoryID As Integer) As Integer
            Using DBCmd As New SQLCommand()
                Try
                    If InventoryID > 0 Then
                        DBCmd.CommandText = "
	SELECT		COUNT(ID) NumberOfOrders 
	FROM		INVENTURA_Dynamic_Order with (nolock) 
	WHERE		InventoryID = " & InventoryID & " 
	 "
                        Return DBCmd.ScalarInt32
                    End If

                    Return 0
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Removes the inventory row only when NumberOfOrders returns exactly 0. An existing order
        ''' (count &gt; 0) or a failed count (-1) both leave the row in place, and the method gives
        ''' the caller no result either way.
        ''' </summary>
        Public Shared Sub DeleteInventory(InventoryID As Integer)
            Using DBCmd As New SQLCommand()
                Try
                    If InventoryID > 0 Then
                        If NumberOfOrders(InventoryID) = 0 Then
                            DBCmd.CommandText = " 
	DELETE FROM	INVENTURA_Dynamic_Inventory 
	WHERE		ID = " & InventoryID & " "
                            DBCmd.ExecuteNonQuery()
                        End If
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Returns one PositionID per order row, so a position used by two orders appears twice.
        ''' Without an ORDER BY the order of rows is whatever the server returns, and an invalid ID
        ''' or an error gives an empty list.
        ''' </summary>
        Public Shared Function GetPositionIDs(InventoryID As Integer) As List(Of Integer)
            Using DBCmd As New SQLCommand
                Try
                    If InventoryID > 0 Then
                        Dim PositionIDs As New List(Of Integer)

                        DBCmd.CommandText = "
	SELECT		PositionID 
	FROM		INVENTURA_Dynamic_Order with (nolock) 
	WHERE		InventoryID = " & InventoryID & " 
	 "
                        While DBCmd.Read
                            PositionIDs.Add(DBCmd.Reader("PositionID").ToString.ToInt32(-1))
                        End While
                        Return PositionIDs
                    Else
                        Return New List(Of Integer)
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Runs the same SELECT text that GetSQLSelectInventoryOrderIDsAll hands out, so both paths
        ''' list the same order IDs.
        ''' </summary>
        Public Shared Function GetOrderIDs(InventoryID As Integer) As List(Of Integer)
            Using DBCmd As New SQLCommand
                Try
                    If InventoryID > 0 Then
                        Dim OrderIDs As New List(Of Integer)

                        DBCmd.CommandText = GetSQLSelectInventoryOrderIDsAll(InventoryID)
                        While DBCmd.Read
                            OrderIDs.Add(DBCmd.Reader("ID").ToString.ToInt32(-1))
                        End While

                        Return OrderIDs
                    Else
                        Return New List(Of Integer)
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Returns bare SQL with the ID concatenated in, ready to embed as a subquery or run on its
        ''' own. It has no ORDER BY and no status filter.
        ''' </summary>
        Public Shared Function GetSQLSelectInventoryOrderIDsAll(InventoryID As Integer) As String
            Return "SELECT ID FROM INVENTURA_Dynamic_Order with (nolock) WHERE InventoryID = " & InventoryID & " "
        End Function

        ''' <summary>
        ''' Same shape as the all-orders query, but it keeps only orders whose Status equals
        ''' OrderStatus.Verified and returns their PositionID instead of the order ID.
        ''' </summary>
        Public Shared Function GetSQLSelectPositionIDsBeforePhaseOne(InventoryID As Integer) As String
            Return "SELECT PositionID FROM INVENTURA_Dynamic_Order with (nolock) WHERE InventoryID = " & InventoryID & " AND Status = " & OrderStatus.Verified & " "
        End Function

#End Region

#Region "Events"

        ''' <summary>
        ''' Raised from eh_eEventHandled when the global INVENTORY_InventoryOrderChanged event
        ''' arrives.
        ''' </summary>
        Public Event PositionOrderChanged()
        Public Event LocationOrderChanged()

#End Region

#Region "System Events"

        ''' <summary>
        ''' Declaring the field WithEvents lets the Handles clauses below attach eh_eEventHandled
        ''' and eh_eStartHandling as soon as the instance is constructed.
        ''' </summary>
        Private WithEvents SystemEvents As New FormPrivateEventsHandler(False)

        ''' <summary>
        ''' Detaches both global handlers before disposing SystemEvents, so no further global events
        ''' are relayed through this instance.
        ''' </summary>
        Private Sub ThisDisposed(sender As Object, e As EventArgs)
            RemoveHandler SystemEvents.GlobalEventHandled, AddressOf eh_eEventHandled
            RemoveHandler SystemEvents.GlobalStartHandling, AddressOf eh_eStartHandling
            ' Dispose
            SystemEvents.Dispose()
        End Sub

        ''' <summary>
        ''' Vyhodnoceni udalosti
        ''' </summary>
        ''' <param name="IDEvent">ID udalosti</param>
        ''' <param name="ReceiveType">The receive type.</param>
        Private Sub eh_eEventHandled(IDEvent As Events, ReceiveType As EventReceiveType) Handles SystemEvents.GlobalEventHandled
            ' Translates the two global inventory events into this class's own events. Any other
            ' event ID is ignored.
            Select Case IDEvent
                Case Events.INVENTORY_InventoryOrderChanged : RaiseEvent PositionOrderChanged()
                Case Events.INVENTORY_LocationOrderChanged : RaiseEvent LocationOrderChanged()
            End Select
        End Sub

        Public WriteOnly Property SetSystemEventsEnabled As Boolean
            Set(value As Boolean)
            End Set
        End Property

        ''' <summary>
        ''' Eventa, kdy se zacne vyhodnocovat udalost
        ''' </summary>
        Private Sub eh_eStartHandling() Handles SystemEvents.GlobalStartHandling
        End Sub

#End Region

#Region "Check First Phase"

        ''' <summary>
        ''' Runs the SQL that PhysicalProtocol.GetPhysicalProtocolGeneratingSQLString builds for the
        ''' inventory, allowing 1800 seconds (30 minutes). It collects each product with a positive
        ''' quantity difference and a unit price of zero or less. Unlike the other methods here,
        ''' errors are rethrown to the caller.
        ''' </summary>
        Public Shared Function GetUnfinishedPhaseTwoInfo(Inventory As DynamicInventory) As UnfinishedPhaseTwoInfo
            Using DBCmd As New SQLCommand()
                Try
                    Dim Info As New UnfinishedPhaseTwoInfo
                    Dim FromSQL As String = PhysicalProtocol.GetPhysicalProtocolGeneratingSQLString(Inventory)

                    DBCmd.CommandTimeout = 1800
                    DBCmd.CommandText = FromSQL
                    While DBCmd.Read
                        If DBCmd.Reader("QuantityDifference").ToString.ToDouble > 0.0 Then
                            If DBCmd.Reader("UnitPrice").ToString.ToDouble <= 0.0 Then
                                ' Example: brand "ABC", code "123" and name "Widget" give the
                                ' entry "ABC 123 - Widget". Because the target is a SortedSet,
                                ' identical entries from several rows collapse into one.
                                Info.ItemsWithoutPrice.Add(DBCmd.Reader("ProductGroupBrandName").ToString.Trim & " " & DBCmd.Reader("ProductGroupCode").ToString.Trim & " - " & DBCmd.Reader("ProductGroupName").ToString.Trim)
                            End If
                        End If
                    End While

                    Return Info
                Catch ex As Exception
                    Throw (ex)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Informace o neprovedeni kontroly prvni faze a zaznamenane cene
        ''' </summary>
        Public Class UnfinishedPhaseTwoInfo

            ''' <summary>
            ''' Ordered and free of duplicates, since SortedSet compares the strings with its
            ''' default comparer.
            ''' </summary>
            Public Property ItemsWithoutPrice As New SortedSet(Of String)

            ''' <summary>
            ''' Shows at most the first three entries in sorted order, one per line, and adds a
            ''' "..." line when there are four or more. Example: five entries give three lines plus
            ''' "...", and an empty set gives empty text.
            ''' </summary>
            Public Function GetShortInfo() As String
                Dim Info As String = ""
                If ItemsWithoutPrice.Count > 0 Then Info = ItemsWithoutPrice(0)
                If ItemsWithoutPrice.Count > 1 Then Info &= vbNewLine & ItemsWithoutPrice(1)
                If ItemsWithoutPrice.Count > 2 Then Info &= vbNewLine & ItemsWithoutPrice(2)
                If ItemsWithoutPrice.Count > 3 Then Info &= vbNewLine & "..."
                Return Info
            End Function

            ''' <summary>
            ''' Joins every entry with line breaks. An empty set yields empty text.
            ''' </summary>
            Public Function GetFullInfo() As String
                Return String.Join(vbNewLine, ItemsWithoutPrice)
            End Function

        End Class

#End Region

#Region "Convertor / Dynamic / Fast"

        ''' <summary>
        ''' Instance shortcut that passes Me to the shared overload.
        ''' </summary>
        Public Sub Convertor_ReloadItems()
            Convertor_ReloadItems(Me)
        End Sub

        ''' <summary>
        ''' Only the Simple from-system does any work: it rebuilds this inventory's convertor items
        ''' from the product position texts of its warehouse. The Extended and Dynamic branches
        ''' leave the items untouched, and errors are logged, not thrown.
        ''' </summary>
        Public Shared Sub Convertor_ReloadItems(Inventory As DynamicInventory)
            Try
                Using DBCmd As New SQLCommand
                    Select Case Inventory.LocationSystemFromID
                        Case WhsLocationSystem.Simple
                            ' DELETE and INSERT run as one batch, so calling this again replaces
                            ' the items instead of adding duplicates. Texts are trimmed before
                            ' grouping: rows " A1", "A1 " and "B2" give item A1 with count 2 and
                            ' item B2 with count 1. Empty texts are dropped, and PositionID is
                            ' fixed at -1.
                            DBCmd.CommandText = "
	DELETE FROM INVENTURA_Dynamic_Convertor_Items WHERE InventoryID = " & Inventory.ID & " 
	 
	INSERT INTO	INVENTURA_Dynamic_Convertor_Items 
				(InventoryID, PositionID, PositionText, NumberOfCatalogItems) 
	SELECT		" & Inventory.ID & ",  
				-1, 
				LTrim(RTrim(SKLAD_Karty_Skupiny_PoziceZ.Pozice)), 
				count(*) 
	FROM		SKLAD_Karty_Skupiny_PoziceZ		with (nolock) 
	WHERE		SKLAD_Karty_Skupiny_PoziceZ.ID_Sklad = " & Inventory.WarehouseID & " 
			AND Len(LTrim(RTrim(SKLAD_Karty_Skupiny_PoziceZ.Pozice))) > 0 
	GROUP BY	LTrim(RTrim(SKLAD_Karty_Skupiny_PoziceZ.Pozice)) 
	 "
                            DBCmd.CommandTimeout = 300
                            DBCmd.ExecuteNonQuery()
                        Case WhsLocationSystem.Extended

                        Case WhsLocationSystem.Dynamic

                    End Select
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Builds the item list for the convertor, but only for an open FastInventory whose
        ''' from-system is a defined WhsLocationSystem value. Otherwise it returns an empty
        ''' SQLQuery, as do the Extended and Dynamic cases.
        ''' </summary>
        Public Function Convertor_GetSQLSelectItems(OnlyNotMatched As Boolean) As Database.SQLQuery
            Try
                If SecondPhaseFinished Then Return New Database.SQLQuery
                If InventoryType <> InventoryType.FastInventory Then Return New Database.SQLQuery

                ' The range check runs before the CType below, so an undefined number such as -1
                ' returns an empty query instead of falling through the Select.
                If Not [Enum].IsDefined(WhsLocationSystem.Dynamic.GetType, LocationSystemFromID) Then Return New Database.SQLQuery

                Dim Query As New Database.SQLQuery

                Select Case CType(LocationSystemFromID, WhsLocationSystem)
                    Case WhsLocationSystem.Simple
                        ' The filter excludes every item that has at least one match row.
                        ' Requiring Matches.ID to be non-null turns the LEFT JOIN into an inner
                        ' join, so items without matches never enter the subquery.
                        Dim SQLNotMatched As String = " 
	ID Not IN	(	SELECT		Matches.ItemID 
					FROM		INVENTURA_Dynamic_Convertor_Items		Items		with (nolock) 
					LEFT JOIN	INVENTURA_Dynamic_Convertor_Matches		Matches		with (nolock)	ON	Matches.ItemID = Items.ID 
					WHERE		Items.InventoryID = " & ID & " 
							AND Matches.ID is not null ) "

                        Query.SelectionPart = "
	SELECT		ID, 
				PositionID, 
				PositionText, 
				NumberOfCatalogItems 
	FROM		INVENTURA_Dynamic_Convertor_Items		with (nolock)	 
	WHERE		InventoryID = " & ID & " 
			" & If(OnlyNotMatched = True, "And " & SQLNotMatched, " ") & " 
	 "
                        Query.OrderByPart = "PositionText"

                    Case WhsLocationSystem.Extended

                    Case WhsLocationSystem.Dynamic

                End Select

                Return Query
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Database.SQLQuery
            End Try
        End Function

        ''' <summary>
        ''' Lists warehouse positions not yet used as a match target by this inventory's items. It
        ''' keys on the target system LocationSystemID, returns an empty query for Simple, and
        ''' builds identical SQL for Extended and Dynamic.
        ''' </summary>
        Public Function Convertor_GetSQLSelectPositionsNotUsed() As Database.SQLQuery
            Try
                If SecondPhaseFinished Then Return New Database.SQLQuery
                If InventoryType <> InventoryType.FastInventory Then Return New Database.SQLQuery

                If Not [Enum].IsDefined(WhsLocationSystem.Dynamic.GetType, LocationSystemID) Then Return New Database.SQLQuery

                Dim Query As New Database.SQLQuery

                Select Case CType(LocationSystemID, WhsLocationSystem)
                    Case WhsLocationSystem.Simple

                    Case WhsLocationSystem.Extended

                        ' Position text comes from v_LOCATIONS_PositionsWithPattern through a LEFT
                        ' JOIN, so a position missing from that view is still listed, with a NULL
                        ' PositionText.
                        Query.SelectionPart = "
	SELECT		SKLAD_CIS_Pozice.ID, 
				v_LOCATIONS_PositionsWithPattern.Position	PositionText 
	FROM		SKLAD_CIS_Pozice					with (nolock)	 
	LEFT JOIN	v_LOCATIONS_PositionsWithPattern	with (nolock)	ON	v_LOCATIONS_PositionsWithPattern.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = " & WarehouseID & " 
			And	SKLAD_CIS_Pozice.ID Not IN (	SELECT		Matches.PositionID 
												FROM		INVENTURA_Dynamic_Convertor_Items		Items		with (nolock) 
												LEFT JOIN	INVENTURA_Dynamic_Convertor_Matches		Matches		with (nolock)	ON	Matches.ItemID = Items.ID 
												WHERE		Items.InventoryID = " & ID & " 
														AND Matches.ID is not null) 
	 "
                        Query.OrderByPart = "PositionText"

                    Case WhsLocationSystem.Dynamic

                        Query.SelectionPart = "
	SELECT		SKLAD_CIS_Pozice.ID, 
				v_LOCATIONS_PositionsWithPattern.Position	PositionText 
	FROM		SKLAD_CIS_Pozice					with (nolock)	 
	LEFT JOIN	v_LOCATIONS_PositionsWithPattern	with (nolock)	ON	v_LOCATIONS_PositionsWithPattern.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = " & WarehouseID & " 
			And	SKLAD_CIS_Pozice.ID Not IN (	SELECT		Matches.PositionID 
												FROM		INVENTURA_Dynamic_Convertor_Items		Items		with (nolock) 
												LEFT JOIN	INVENTURA_Dynamic_Convertor_Matches		Matches		with (nolock)	ON	Matches.ItemID = Items.ID 
												WHERE		Items.InventoryID = " & ID & " 
														AND Matches.ID is not null) 
	 "
                        Query.OrderByPart = "PositionText"

                End Select

                Return Query
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Database.SQLQuery
            End Try
        End Function

        ''' <summary>
        ''' The exact complement of Convertor_GetSQLSelectPositionsNotUsed: the same guards and
        ''' branches, with IN instead of NOT IN, giving the positions already chosen as targets.
        ''' </summary>
        Public Function Convertor_GetSQLSelectPositionsUsed() As Database.SQLQuery
            Try
                If SecondPhaseFinished Then Return New Database.SQLQuery
                If InventoryType <> InventoryType.FastInventory Then Return New Database.SQLQuery

                If Not [Enum].IsDefined(WhsLocationSystem.Dynamic.GetType, LocationSystemID) Then Return New Database.SQLQuery

                Dim Query As New Database.SQLQuery

                Select Case CType(LocationSystemID, WhsLocationSystem)
                    Case WhsLocationSystem.Simple

                    Case WhsLocationSystem.Extended

                        Query.SelectionPart = "
	SELECT		SKLAD_CIS_Pozice.ID, 
				v_LOCATIONS_PositionsWithPattern.Position	PositionText 
	FROM		SKLAD_CIS_Pozice					with (nolock)	 
	LEFT JOIN	v_LOCATIONS_PositionsWithPattern	with (nolock)	ON	v_LOCATIONS_PositionsWithPattern.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = " & WarehouseID & " 
			And	SKLAD_CIS_Pozice.ID IN (	SELECT		Matches.PositionID 
											FROM		INVENTURA_Dynamic_Convertor_Items		Items		with (nolock) 
											LEFT JOIN	INVENTURA_Dynamic_Convertor_Matches		Matches		with (nolock)	ON	Matches.ItemID = Items.ID 
											WHERE		Items.InventoryID = " & ID & " 
													AND Matches.ID is not null) 
	 "
                        Query.OrderByPart = "PositionText"

                    Case WhsLocationSystem.Dynamic

                        Query.SelectionPart = "
	SELECT		SKLAD_CIS_Pozice.ID, 
				v_LOCATIONS_PositionsWithPattern.Position	PositionText 
	FROM		SKLAD_CIS_Pozice					with (nolock)	 
	LEFT JOIN	v_LOCATIONS_PositionsWithPattern	with (nolock)	ON	v_LOCATIONS_PositionsWithPattern.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = " & WarehouseID & " 
			And	SKLAD_CIS_Pozice.ID IN (	SELECT		Matches.PositionID 
											FROM		INVENTURA_Dynamic_Convertor_Items		Items		with (nolock) 
											LEFT JOIN	INVENTURA_Dynamic_Convertor_Matches		Matches		with (nolock)	ON	Matches.ItemID = Items.ID 
											WHERE		Items.InventoryID = " & ID & " 
													AND Matches.ID is not null) 
	 "
                        Query.OrderByPart = "PositionText"

                End Select

                Return Query
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Database.SQLQuery
            End Try
        End Function

        ''' <summary>
        ''' Lists every stored match for this inventory's items. Unlike the item and position
        ''' builders, it does not switch on the location system once the guards pass.
        ''' </summary>
        Public Function Convertor_GetSQLSelectMatches() As Database.SQLQuery
            Try
                If SecondPhaseFinished Then Return New Database.SQLQuery
                If InventoryType <> InventoryType.FastInventory Then Return New Database.SQLQuery

                If Not [Enum].IsDefined(WhsLocationSystem.Dynamic.GetType, LocationSystemID) Then Return New Database.SQLQuery

                Dim Query As New Database.SQLQuery

                Query.SelectionPart = "
	SELECT		INVENTURA_Dynamic_Convertor_Matches.ID											ID, 
				INVENTURA_Dynamic_Convertor_Matches.InsertDate									InsertDate, 
				INVENTURA_Dynamic_Convertor_Matches.InsertType									InsertType, 
				INVENTURA_Dynamic_Convertor_Matches.InsertUserID								UserID, 
				v_UZIVATELE_Jmeno.Uzivatel														UserName, 
				isnull(PositionFrom.PositionID, -1)												FromPositionID, 
				isnull(PositionFrom.PositionText, '')											FromPositionText, 
				INVENTURA_Dynamic_Convertor_Matches.PositionID									ToPositionID, 
				isnull(PositionTo.Position, INVENTURA_Dynamic_Convertor_Matches.PositionText)	ToPositionText 
	FROM		INVENTURA_Dynamic_Convertor_Matches						with (nolock)	 
	LEFT JOIN	INVENTURA_Dynamic_Convertor_Items		PositionFrom	with (nolock)	ON	PositionFrom.ID = INVENTURA_Dynamic_Convertor_Matches.ItemID 
	LEFT JOIN	v_LOCATIONS_PositionsWithPattern		PositionTo		with (nolock)	ON	PositionTo.ID = INVENTURA_Dynamic_Convertor_Matches.PositionID 
	LEFT JOIN	v_UZIVATELE_Jmeno										with (nolock)	ON	v_UZIVATELE_Jmeno.ID = INVENTURA_Dynamic_Convertor_Matches.InsertUserID 
	WHERE		INVENTURA_Dynamic_Convertor_Matches.ItemID IN (SELECT ID FROM INVENTURA_Dynamic_Convertor_Items with (nolock) where InventoryID = " & ID & ") 
	 "
                Query.OrderByPart = "FromPositionText"

                Return Query
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Database.SQLQuery
            End Try
        End Function

        ''' <summary>
        ''' A small ID and text pair shared by items, pending targets and stored match rows. ID -1
        ''' with empty text is the unset state.
        ''' </summary>
        Public Class ConvertorPosition

            Public Property ID As Integer = -1
            Public Property Text As String = ""

            Public Sub New()
            End Sub

            Public Sub New(ID As Integer, Text As String)
                Me.ID = ID
                Me.Text = Text
            End Sub

        End Class

        ''' <summary>
        ''' One convertor item, an old position text of an inventory, whose position is held in a
        ''' nested ConvertorPosition. The constructor copies its values into that object.
        ''' </summary>
        Public Class ConvertorItem

            Public Property ID As Integer = -1
            Public Property InventoryID As Integer = -1
            Public Property Position As New ConvertorPosition

            Public Sub New(ID As Integer, InventoryID As Integer, PositionID As Integer, PositionText As String)
                Me.ID = ID
                Me.InventoryID = InventoryID
                Position.ID = PositionID
                Position.Text = PositionText
            End Sub

        End Class

        ''' <summary>
        ''' One stored row of INVENTURA_Dynamic_Convertor_Matches linking an item to a single target
        ''' position. The ID is the match row's own ID, not the item's.
        ''' </summary>
        Public Class ConvertorMatchRow

            Public Property ID As Integer = -1
            Public Property InsertType As ConvertorItemInsertType = ConvertorItemInsertType._NA
            Public Property UserID As Integer = -1

            Public Property Position As New ConvertorPosition

            Public Sub New()
            End Sub

            Public Sub New(ID As Integer, InsertType As ConvertorItemInsertType, UserID As Integer, PositionID As Integer, PositionText As String)
                Me.ID = ID
                Me.InsertType = InsertType
                Me.UserID = UserID
                Position.ID = PositionID
                Position.Text = PositionText
            End Sub

        End Class

        ''' <summary>
        ''' Groups one item with its target positions. PositionsToMatch holds targets chosen but not
        ''' yet saved, and Rows holds saved match rows keyed by match ID. StoreMatches turns the
        ''' pending list into rows.
        ''' </summary>
        Public Class ConvertorMatch

            Public Property Item As ConvertorItem = Nothing
            Public Property PositionsToMatch As New List(Of ConvertorPosition)

            ''' <summary>
            ''' Only StoreMatches reads InsertTypeForStoringMatches, writing it as the InsertType of
            ''' each new row.
            ''' </summary>
            Public Property InventoryIDForStoringMatches As Integer = -1
            Public Property InsertTypeForStoringMatches As ConvertorItemInsertType = ConvertorItemInsertType._NA

            Public Property Rows As New SortedList(Of Integer, ConvertorMatchRow)

            Public ReadOnly Property PositionFromText As String
                Get
                    If Item Is Nothing Then Return ""
                    Return Item.Position.Text
                End Get
            End Property

            ''' <summary>
            ''' Joins the pending target texts with ", ". For example, targets "A1" and "B2" give
            ''' "A1, B2".
            ''' </summary>
            Public ReadOnly Property PositionsToMatchText As String
                Get
                    Dim Text As String = ""
                    For Each Position As ConvertorPosition In PositionsToMatch
                        Text &= If(Text.Length = 0, Position.Text, ", " & Position.Text)
                    Next
                    Return Text
                End Get
            End Property

            ''' <summary>
            ''' Same joining as PositionsToMatchText, but over the saved rows in ascending match-ID
            ''' order. A row stored without a position adds empty text.
            ''' </summary>
            Public ReadOnly Property PositionToText As String
                Get
                    Dim Text As String = ""
                    For Each Row As ConvertorMatchRow In Rows.Values
                        Text &= If(Text.Length = 0, Row.Position.Text, ", " & Row.Position.Text)
                    Next
                    Return Text
                End Get
            End Property

            Public ReadOnly Property PositionToIDs As List(Of Integer)
                Get
                    Dim IDs As New List(Of Integer)
                    For Each Row As ConvertorMatchRow In Rows.Values
                        IDs.Add(Row.Position.ID)
                    Next
                    Return IDs
                End Get
            End Property

            ''' <summary>
            ''' IsMatched and IsMatchable are opposites whenever Item is set: one or more rows means
            ''' matched, zero rows means matchable. With no Item, both are False.
            ''' </summary>
            Public ReadOnly Property IsMatched As Boolean
                Get
                    If Item Is Nothing Then Return False
                    If Rows.Count = 0 Then Return False
                    Return True
                End Get
            End Property

            Public ReadOnly Property IsMatchable As Boolean
                Get
                    If Item Is Nothing Then Return False
                    If Rows.Count > 0 Then Return False
                    Return True
                End Get
            End Property

            Public Sub New(InventoryIDForStoringMatches As Integer, InsertTypeForStoringMatches As ConvertorItemInsertType)
                Me.InventoryIDForStoringMatches = InventoryIDForStoringMatches
                Me.InsertTypeForStoringMatches = InsertTypeForStoringMatches
            End Sub

            ''' <summary>
            ''' Saves only for an item that has no rows yet, so after one successful call IsMatched
            ''' turns True and later calls exit. For each target, it creates an empty row with
            ''' Table.AddRow and then fills it with an UPDATE.
            ''' </summary>
            Public Sub StoreMatches()
                Using DBCmd As New SQLCommand
                    Try
                        If IsMatchable = False Then Exit Sub
                        If IsMatched = True Then Exit Sub

                        Dim NewID As Integer

                        ' With no pending targets, a single row is stored with PositionID -1 and
                        ' empty text, which records that the item was matched to nothing.
                        If PositionsToMatch.Count = 0 Then
                            NewID = Table.AddRow("INVENTURA_Dynamic_Convertor_Matches")
                            If NewID > 0 Then
                                DBCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Convertor_Matches 
	SET			ItemID				= " & DBCmd.AddParameter("@ItemID", SqlDbType.Int, Item.ID) & ", 
				InsertType			= " & DBCmd.AddParameter("@InsertType", SqlDbType.Int, InsertTypeForStoringMatches) & ", 
				InsertUserID		= " & DBCmd.AddParameter("@InsertUserID", SqlDbType.Int, Session.Info.User.ID) & ", 
				InsertDate			= " & DBCmd.AddParameter("@InsertDate", SqlDbType.DateTime, Date.Now) & ", 
				PositionID			= " & DBCmd.AddParameter("@PositionID", SqlDbType.Int, -1) & ", 
				PositionText		= " & DBCmd.AddParameter("@PositionText", SqlDbType.NVarChar, "") & " 
	WHERE		ID = " & NewID & " "
                                DBCmd.ExecuteNonQuery()
                                ' The parameters are cleared after each run so that the same names
                                ' (@ItemID and the rest) can be added again on the next row, which
                                ' the loop below depends on.
                                DBCmd.Parameters.Clear()
                                Rows.Add(NewID, New ConvertorMatchRow(NewID, InsertTypeForStoringMatches, Session.Info.User.ID, -1, ""))
                            End If
                        Else
                            ' One row per pending target. Example: two targets give two database
                            ' rows and two entries in Rows, each keyed by its new match ID. A
                            ' failed AddRow skips that target without stopping the loop.
                            For Each Position As ConvertorPosition In PositionsToMatch
                                NewID = Table.AddRow("INVENTURA_Dynamic_Convertor_Matches")
                                If NewID > 0 Then
                                    DBCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Convertor_Matches 
	SET			ItemID				= " & DBCmd.AddParameter("@ItemID", SqlDbType.Int, Item.ID) & ", 
				InsertType			= " & DBCmd.AddParameter("@InsertType", SqlDbType.Int, InsertTypeForStoringMatches) & ", 
				InsertUserID		= " & DBCmd.AddParameter("@InsertUserID", SqlDbType.Int, Session.Info.User.ID) & ", 
				InsertDate			= " & DBCmd.AddParameter("@InsertDate", SqlDbType.DateTime, Date.Now) & ", 
				PositionID			= " & DBCmd.AddParameter("@PositionID", SqlDbType.Int, Position.ID) & ", 
				PositionText		= " & DBCmd.AddParameter("@PositionText", SqlDbType.NVarChar, Position.Text) & " 
	WHERE		ID = " & NewID & " "
                                    DBCmd.ExecuteNonQuery()
                                    DBCmd.Parameters.Clear()
                                    Rows.Add(NewID, New ConvertorMatchRow(NewID, InsertTypeForStoringMatches, Session.Info.User.ID, Position.ID, Position.Text))
                                End If
                            Next
                        End If

                        ' Reached only when no exception occurs. After an error, the pending
                        ' targets stay in place, and any rows already saved stay both in Rows and
                        ' in the database.
                        PositionsToMatch.Clear()
                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Sub

        End Class

        ''' <summary>
        ''' Reads the given match rows and regroups them into one ConvertorMatch per item. Because a
        ''' SortedList keyed by ItemID collects them, the returned list is in ascending ItemID
        ''' order. Errors are logged and give an empty list.
        ''' </summary>
        Public Shared Function Convertor_LoadMatches(InventoryID As Integer, MatchRowIDs As List(Of Integer)) As List(Of ConvertorMatch)
            Using DBCmd As New SQLCommand
                Try
                    Dim Matches As New SortedList(Of Integer, ConvertorMatch)

                    DBCmd.CommandText = "
	SELECT		Matches.ID					ID, 
				Items.InventoryID			InventoryID, 
				Matches.ItemID				ItemID, 
				Matches.InsertType			InsertType, 
				Matches.InsertUserID		InsertUserID, 
				Items.PositionID			ItemPositionID, 
				Items.PositionText			ItemPositionText, 
				Matches.PositionID			MatchPositionID, 
				Matches.PositionText		MatchPositionText 
	FROM		INVENTURA_Dynamic_Convertor_Matches		Matches		with (nolock)	 
	LEFT JOIN	INVENTURA_Dynamic_Convertor_Items		Items		with (nolock)	ON	Items.ID = Matches.ItemID 
	WHERE		Matches.ID IN (" & String.Join(",", MatchRowIDs) & ") 
	 "

                    While DBCmd.Read
                        Dim NewItemID As Integer = DBCmd.Reader("ItemID").ToString.ToInt32(-1)
                        ' The first row seen for an item creates its ConvertorMatch and
                        ' ConvertorItem from the joined item columns. Later rows for the same item
                        ' only add to Rows.
                        If Matches.ContainsKey(NewItemID) = False Then
                            ' Loaded matches get insert type _NA and already hold rows, so their
                            ' IsMatchable is False and StoreMatches will not write them again.
                            Dim NewMatch As New ConvertorMatch(DBCmd.Reader("InventoryID").ToString.ToInt32(-1), ConvertorItemInsertType._NA)
                            NewMatch.Item = New ConvertorItem(NewItemID, DBCmd.Reader("InventoryID").ToString.ToInt32(-1), DBCmd.Reader("ItemPositionID").ToString.ToInt32(-1), DBCmd.Reader("ItemPositionText").ToString)
                            Matches.Add(NewItemID, NewMatch)
                        End If
                        Matches(NewItemID).Rows.Add(DBCmd.Reader("ID").ToString.ToInt32(-1), New ConvertorMatchRow(DBCmd.Reader("ID").ToString.ToInt32(-1), DBCmd.Reader("InsertType").ToString.ToInt32, DBCmd.Reader("InsertUserID").ToString.ToInt32(-1), DBCmd.Reader("MatchPositionID").ToString.ToInt32(-1), DBCmd.Reader("MatchPositionText").ToString))
                    End While

                    Return Matches.Values.ToList
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of ConvertorMatch)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Expands the given matches to every match row of the same items, for example to delete an
        ''' item's rows together. It self-joins on ItemID, and each Item must be set, since its ID
        ''' is read directly.
        ''' </summary>
        Public Shared Function Convertor_FindAnotherPartsOfMatches(Matches As List(Of ConvertorMatch)) As List(Of Integer)
            Using DBCmd As New SQLCommand
                Try
                    If Matches.Count = 0 Then Return New List(Of Integer)

                    Dim IDs As New List(Of Integer)
                    Dim WhereIN As String = ""
                    For i = 0 To Matches.Count - 1
                        ' Example: items 7 and 9 give the list "7, 9" for the IN clause below.
                        WhereIN &= If(WhereIN.Length = 0, Matches(i).Item.ID.ToString, ", " & Matches(i).Item.ID.ToString)
                    Next

                    DBCmd.CommandText = "
	SELECT		AllItems.ID 
	FROM		INVENTURA_Dynamic_Convertor_Matches		SourceItems		with (nolock)	 
	LEFT JOIN	INVENTURA_Dynamic_Convertor_Matches		AllItems		with (nolock)	ON	AllItems.ItemID = SourceItems.ItemID 
	WHERE		SourceItems.ItemID IN (" & WhereIN & ") 
	 "
                    ' The result repeats IDs: if item 7 has rows 10 and 11, each source row joins
                    ' both, giving 10, 11, 10, 11.
                    IDs = DBCmd.ExecuteList

                    Return IDs
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Deletes the listed match rows. An empty list returns True without touching the database,
        ''' and False means the delete threw and was logged.
        ''' </summary>
        Public Shared Function Convertor_DeleteMatches(InventoryID As Integer, MatchRowIDs As List(Of Integer)) As Boolean
            Using DBCmd As New SQLCommand
                Try
                    If MatchRowIDs.Count = 0 Then Return True

                    DBCmd.CommandText = "
	DELETE FROM	INVENTURA_Dynamic_Convertor_Matches 
	WHERE		ID IN (" & String.Join(",", MatchRowIDs) & ") 
	 "
                    DBCmd.ExecuteNonQuery()

                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

#End Region

    End Class

End Namespace
