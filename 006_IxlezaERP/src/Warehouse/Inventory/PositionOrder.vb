' Keeps one inventory position order (a row in INVENTURA_Dynamic_Order together with its item
' rows) and runs shared bulk operations on such orders by ID list: deleting them, assigning users,
' moving them between statuses and creating new ones. Every shared method builds a SQL text and
' runs it through an ElvaLia SQLCommand. Exceptions are caught and passed to Errors.Logger.LogEx,
' not rethrown, so a caller cannot tell success from failure except through the -1 returned by the
' create functions. Order creation happens in two steps: GetCreateSQLCommand reserves an ID and
' builds the update text, and CreateOrder executes that text.
Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Inventory

    Public Class PositionOrder
        ''' <summary>
        ''' Leaves every property at its declared default: -1 for IDs, "" for texts, Nothing for
        ''' dates and NotFinnished for the result.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies each argument into the property of the same name. Items is not among the
        ''' parameters, so it stays Nothing here as well.
        ''' </summary>
        Public Sub New(ID As Integer, InventoryID As Integer, WarehouseID As Integer, PositionID As Integer, PositionText As String, AssignedUserID As Integer, AssignedUserName As String, StartedDate As DateTime?, StartedTerminalSN As String, StartedUserID As Integer, StartedUserName As String, FinnishedDate As DateTime?, FinnishedUserID As Integer, FinnishedUserName As String, FinnishedResult As ERP.Warehouse.Inventory.FinnishedResult, FinnishedResultText As String, PositionCorrectionsProtocolID As Integer, PositionCorrectionsProtocolName As String, PhysicalCorrectionsProtocolID As Integer, PhysicalCorrectionsProtocolName As String)
            Me.ID = ID
            Me.InventoryID = InventoryID
            Me.WarehouseID = WarehouseID
            Me.PositionID = PositionID
            Me.PositionText = PositionText
            Me.AssignedUserID = AssignedUserID
            Me.AssignedUserName = AssignedUserName
            Me.StartedDate = StartedDate
            Me.StartedTerminalSN = StartedTerminalSN
            Me.StartedUserID = StartedUserID
            Me.StartedUserName = StartedUserName
            Me.FinnishedDate = FinnishedDate
            Me.FinnishedUserID = FinnishedUserID
            Me.FinnishedUserName = FinnishedUserName
            Me.FinnishedResult = FinnishedResult
            Me.FinnishedResultText = FinnishedResultText
            Me.PositionCorrectionsProtocolID = PositionCorrectionsProtocolID
            Me.PositionCorrectionsProtocolName = PositionCorrectionsProtocolName
            Me.PhysicalCorrectionsProtocolID = PhysicalCorrectionsProtocolID
            Me.PhysicalCorrectionsProtocolName = PhysicalCorrectionsProtocolName
        End Sub

        ''' <summary>
        ''' -1 is the default for this ID and for every other ID property, so -1 marks a value that
        ''' was never loaded or assigned.
        ''' </summary>
        Public Property ID As Integer = -1

        Public Property InventoryID As Integer = -1

        Public Property WarehouseID As Integer = -1

        Public Property PositionID As Integer = -1
        Public Property PositionText As String = ""

        Public Property AssignedUserID As Integer = -1
        Public Property AssignedUserName As String = ""

        Public Property StartedDate As DateTime? = Nothing
        Public Property StartedTerminalSN As String = ""
        Public Property StartedUserID As Integer = -1
        Public Property StartedUserName As String = ""

        Public Property FinnishedDate As DateTime? = Nothing
        Public Property FinnishedUserID As Integer = -1
        Public Property FinnishedUserName As String = ""

        ''' <summary>
        ''' An order that was never finished reports NotFinnished, matching the value SetOrderStatus
        ''' writes whenever it clears the finish fields.
        ''' </summary>
        Public Property FinnishedResult As ERP.Warehouse.Inventory.FinnishedResult = Inventory.FinnishedResult.NotFinnished
        Public Property FinnishedResultText As String = ""

        Public Property PositionCorrectionsProtocolID As Integer = -1
        Public Property PositionCorrectionsProtocolName As String = ""
        Public Property PhysicalCorrectionsProtocolID As Integer = -1
        Public Property PhysicalCorrectionsProtocolName As String = ""

        ''' <summary>
        ''' Nothing until a caller assigns it, because no constructor or method in this class
        ''' creates the list.
        ''' </summary>
        Public Property Items As SortedList(Of Integer, PositionOrderItem)

        ''' <summary>
        ''' Removes the orders together with their item rows in a single command, deleting the items
        ''' first. An empty list sends nothing to the database. A Nothing list fails on Count inside
        ''' the Try, and the error is only logged.
        ''' </summary>
        Public Shared Sub DeleteOrders(OrderIDs As List(Of Integer))
            Using SqlCmd As New ElvaLia.SQLClient.SQLCommand
                Try

                    If OrderIDs.Count > 0 Then
                        SqlCmd.CommandText = "
	DELETE FROM	INVENTURA_Dynamic_Order_Item 
	WHERE		OrderID IN (" & String.Join(",", OrderIDs) & ") 
	 
	DELETE FROM	INVENTURA_Dynamic_Order 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                        SqlCmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub


        ''' <summary>
        ''' Writes UserID into CreatedUserID of every listed order. This is the same column that
        ''' GetCreateSQLCommand fills with the creating user.
        ''' </summary>
        Public Shared Sub AssignOrdersToUserToSupervise(OrderIDs As List(Of Integer), UserID As Integer)
            Using SqlCmd As New ElvaLia.SQLClient.SQLCommand
                Try

                    If OrderIDs.Count > 0 Then
                        SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			CreatedUserID = " & UserID & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                        SqlCmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Writes UserID into AssignedUserID of the listed orders. As in the other Assign methods,
        ''' nothing is sent when the list is empty.
        ''' </summary>
        Public Shared Sub AssignOrdersToUserToCheck(OrderIDs As List(Of Integer), UserID As Integer)
            Using SqlCmd As New ElvaLia.SQLClient.SQLCommand
                Try

                    If OrderIDs.Count > 0 Then
                        SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			AssignedUserID = " & UserID & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                        SqlCmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub
        ''' <summary>
        ''' Writes UserID into VerifyingUserID of the listed orders and leaves the other user
        ''' columns unchanged.
        ''' </summary>
        Public Shared Sub AssignOrdersToUserToVerify(OrderIDs As List(Of Integer), UserID As Integer)
            Using SqlCmd As New ElvaLia.SQLClient.SQLCommand
                Try

                    If OrderIDs.Count > 0 Then
                        SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			VerifyingUserID = " & UserID & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                        SqlCmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Moves the listed orders to OrderStatus and adjusts their start and finish stamps to fit
        ''' that status. The CASE expressions read the row's values from before the update, so the
        ''' order of the SET assignments does not matter.
        ''' </summary>
        Public Shared Sub SetOrderStatus(OrderIDs As List(Of Integer), OrderStatus As OrderStatus, ClearItems As Boolean)
            Using SqlCmd As New ElvaLia.SQLClient.SQLCommand
                Try

                    If OrderIDs.Count > 0 Then
                        Select Case OrderStatus
                            ' Resets the order to an untouched state: no start or finish date, -1
                            ' users, an empty terminal and NotFinnished. When ClearItems is True,
                            ' the item rows are deleted in the same batch, before the update.
                            Case OrderStatus.ToCheck
                                SqlCmd.CommandText = "
	" & If(ClearItems, "DELETE FROM INVENTURA_Dynamic_Order_Item WHERE OrderID IN (" & String.Join(",", OrderIDs) & ")", "") & " 
	
	UPDATE		INVENTURA_Dynamic_Order 
	SET			StartedDate = null, 
				StartedUserID = -1, 
				StartedTerminalSN = '', 
				FinnishedDate = null, 
				FinnishedUserID = -1, 
				FinnishedResult = " & ERP.Warehouse.Inventory.FinnishedResult.NotFinnished & ", 
				Status = " & CInt(OrderStatus) & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "

                            ' Keeps the first start if one exists and otherwise stamps now, the
                            ' session user and the machine name. Any earlier finish is cleared.
                            ' Quotes in the machine name are doubled so the name stays inside its
                            ' SQL string literal.
                            Case OrderStatus.Running
                                SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			StartedDate = CASE WHEN StartedDate is null THEN GetDate() ELSE StartedDate END, 
				StartedUserID = CASE WHEN StartedDate is null THEN " & Session.Info.User.ID & " ELSE StartedUserID END, 
				StartedTerminalSN = CASE WHEN StartedDate is null THEN '" & Replace(Session.Info.Machine.MachineName, "'", "''") & "' ELSE StartedTerminalSN END, 
				FinnishedDate = null, 
				FinnishedUserID = -1, 
				FinnishedResult = " & ERP.Warehouse.Inventory.FinnishedResult.NotFinnished & ", 
				Status = " & CInt(OrderStatus) & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                            ' Fills the start and finish stamps only where they are missing. For
                            ' example, a never-started order gets both dates set to now, both
                            ' users set to the session user and the result ManuallyFinnished. An
                            ' order that already has a FinnishedDate keeps its finish user and
                            ' result, and only its Status changes.
                            Case OrderStatus.Checked
                                SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			StartedDate = CASE WHEN StartedDate is null THEN GetDate() ELSE StartedDate END, 
				StartedUserID = CASE WHEN StartedDate is null THEN " & Session.Info.User.ID & " ELSE StartedUserID END, 
				StartedTerminalSN = CASE WHEN StartedDate is null THEN '" & Replace(Session.Info.Machine.MachineName, "'", "''") & "' ELSE StartedTerminalSN END, 
				FinnishedDate = CASE WHEN FinnishedDate is null THEN GetDate() ELSE FinnishedDate END, 
				FinnishedUserID = CASE WHEN FinnishedDate is null THEN " & Session.Info.User.ID & " ELSE FinnishedUserID END, 
				FinnishedResult = CASE WHEN FinnishedDate is null THEN " & ERP.Warehouse.Inventory.FinnishedResult.ManuallyFinnished & " ELSE FinnishedResult END, 
				Status = " & CInt(OrderStatus) & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                            ' Same stamping rules as Checked; the only difference is the Status
                            ' value written.
                            Case OrderStatus.ToSolve
                                SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			StartedDate = CASE WHEN StartedDate is null THEN GetDate() ELSE StartedDate END, 
				StartedUserID = CASE WHEN StartedDate is null THEN " & Session.Info.User.ID & " ELSE StartedUserID END, 
				StartedTerminalSN = CASE WHEN StartedDate is null THEN '" & Replace(Session.Info.Machine.MachineName, "'", "''") & "' ELSE StartedTerminalSN END, 
				FinnishedDate = CASE WHEN FinnishedDate is null THEN GetDate() ELSE FinnishedDate END, 
				FinnishedUserID = CASE WHEN FinnishedDate is null THEN " & Session.Info.User.ID & " ELSE FinnishedUserID END, 
				FinnishedResult = CASE WHEN FinnishedDate is null THEN " & ERP.Warehouse.Inventory.FinnishedResult.ManuallyFinnished & " ELSE FinnishedResult END, 
				Status = " & CInt(OrderStatus) & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                            ' Same stamping rules as Checked and ToSolve, with the Verified status
                            ' written.
                            Case OrderStatus.Verified
                                SqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			StartedDate = CASE WHEN StartedDate is null THEN GetDate() ELSE StartedDate END, 
				StartedUserID = CASE WHEN StartedDate is null THEN " & Session.Info.User.ID & " ELSE StartedUserID END, 
				StartedTerminalSN = CASE WHEN StartedDate is null THEN '" & Replace(Session.Info.Machine.MachineName, "'", "''") & "' ELSE StartedTerminalSN END, 
				FinnishedDate = CASE WHEN FinnishedDate is null THEN GetDate() ELSE FinnishedDate END, 
				FinnishedUserID = CASE WHEN FinnishedDate is null THEN " & Session.Info.User.ID & " ELSE FinnishedUserID END, 
				FinnishedResult = CASE WHEN FinnishedDate is null THEN " & ERP.Warehouse.Inventory.FinnishedResult.ManuallyFinnished & " ELSE FinnishedResult END, 
				Status = " & CInt(OrderStatus) & " 
	WHERE		ID IN (" & String.Join(",", OrderIDs) & ") 
	 "
                        End Select

                        ' 1800 seconds, so a large ID list may run for up to 30 minutes. The limit
                        ' applies whichever status was chosen.
                        SqlCmd.CommandTimeout = 1800
                        SqlCmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Returns the new order ID, or -1 when no ID could be reserved or any step threw. If the
        ''' reserving step already added the row and the update then fails, the result is still -1.
        ''' </summary>
        Public Shared Function CreateOrder(InventoryID As Integer, PositionID As Integer, CreatedUserID As Integer) As Integer
            Dim SqlCmd As New ElvaLia.SQLClient.SQLCommand
            Dim SqlDataReader As SqlDataReader = Nothing
            Try
                Dim CreateSQLCommand = GetCreateSQLCommand(InventoryID, PositionID, CreatedUserID)

                ' A Key of 0 or less means GetCreateSQLCommand got no usable ID. In that case its
                ' Value is empty and nothing is executed.
                If CreateSQLCommand.Key > 0 Then
                    SqlCmd.CommandText = CreateSQLCommand.Value
                    SqlCmd.ExecuteNonQuery(5)
                    Return CreateSQLCommand.Key
                Else
                    Return -1
                End If

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Returns the reserved order ID as Key and the UPDATE text that fills that row as Value. A
        ''' caller can therefore collect the texts and run them later, as CreateOrder does at once.
        ''' Any exception gives (-1, "").
        ''' </summary>
        Public Shared Function GetCreateSQLCommand(InventoryID As Integer, PositionID As Integer, CreatedUserID As Integer) As KeyValuePair(Of Integer, String)
            Try

                'Založit řádek v tabulce objednávek
                Dim OrderID As Integer = CInt(Table.AddRow("INVENTURA_Dynamic_Order"))
                ' Stays empty when OrderID is not positive, so the returned pair then has an empty
                ' command.
                Dim CreateOrderCmd As String = ""

                If OrderID > 0 Then
                    CreateOrderCmd = "
	UPDATE		INVENTURA_Dynamic_Order 
	SET			InventoryID = " & InventoryID & " , 
				PositionID = " & PositionID & ", 
				CreatedDate = GetDate(), 
				CreatedUserID = " & CreatedUserID & " 
	WHERE		ID = " & OrderID & " "
                End If

                ' Also reached when OrderID is 0 or negative, so that value is returned as Key
                ' together with the empty text.
                Return New KeyValuePair(Of Integer, String)(OrderID, CreateOrderCmd)

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return New KeyValuePair(Of Integer, String)(-1, "")
            End Try
        End Function

    End Class

End Namespace
