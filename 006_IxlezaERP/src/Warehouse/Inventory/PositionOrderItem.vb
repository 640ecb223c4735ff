Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.Core
Imports Ixleza.ERP.Errors
Namespace Warehouse.Inventory
Public Class PositionOrderItem

	Private Shared Sub SetLocationIDForPositionOrderItemID(PositionOrderItemID As Integer, LocationID As Integer)

		Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand

			Try

				' IDs of zero or less are skipped without running a query and without logging.
				If (PositionOrderItemID > 0) Then
					cmd.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Order_Item 
	SET			LocationID = " & LocationID & " 
	WHERE		ID = " & PositionOrderItemID & " "

					cmd.ExecuteNonQuery()

				End If

			Catch ex As Exception
				' Errors are logged and not rethrown, so the caller cannot tell whether the
				' location was set.
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try

		End Using

	End Sub

	''' <summary>
	''' Insert the new position order item
	''' </summary>
	''' <param name="PositionOrderID">Position order ID</param>
	''' <param name="WarehouseID">Dynamic inventory warehouse ID</param>
	''' <param name="PositionID">Dynamic inventory position ID</param>
	''' <param name="ProductGroupID">Product group ID</param>
	''' <param name="Quantity">Quantity</param>
	''' <returns>ID of inserted position order item or -1 on error</returns>
	Public Shared Function InsertPositionOrderItem(PositionOrderID As Integer, WarehouseID As Integer, PositionID As Integer, ProductGroupID As Integer, Quantity As Double) As Integer

		Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand

			Try
				' The location is resolved before any row is added, so a failure here returns -1
				' without creating an item.
				Dim LocationID As Integer = Ixleza.ERP.Warehouse.Locations.DynamicLocation.GetLocationID(ProductGroupID, PositionID, WarehouseID)
				' The row is created first and then filled by the UPDATE below, so its ID is known
				' before any column is written. An ID of zero or less is treated as failure.
				Dim ID As Integer = CInt(Database.Table.AddRow("INVENTURA_Dynamic_Order_Item"))
				If ID > 0 Then
					' InsertedDate comes from GetDate(), so it uses the database server's clock.
					cmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Order_Item 
	SET			OrderID = @OrderID, 
				InsertedDate = GetDate(), 
				InsertedTerminalSN = @InsertedTerminalSN, 
				InsertedUserID = @InsertedUserID, 
				LocationID = @LocationID, 
				ProductGroupID = @ProductGroupID, 
				Quantity = @Quantity 
	WHERE		ID = @ID "

					cmd.Parameters.AddWithValue("@OrderID", PositionOrderID)
					' The terminal and user come from the current session, not from the
					' parameters.
					cmd.Parameters.AddWithValue("@InsertedTerminalSN", Session.Info.Machine.MachineName)
					cmd.Parameters.AddWithValue("@InsertedUserID", Session.Info.User.ID)
					cmd.Parameters.AddWithValue("@LocationID", LocationID)
					cmd.Parameters.AddWithValue("@ProductGroupID", ProductGroupID)
					cmd.Parameters.AddWithValue("@Quantity", Quantity)
					cmd.Parameters.AddWithValue("@ID", ID)

					Try
						cmd.ExecuteNonQuery()
					Catch
						' Remove the added row so that no empty item is left behind.
						DeletePositionOrderItem(ID)
						Throw
					End Try

					Return ID

				Else
					' Thrown so that the catch below logs the failure and the caller gets -1.
					Throw New System.Exception("Dynamic Inventory Order Item ID could not be created.")
				End If

			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return -1
			End Try

		End Using

	End Function

	''' <summary>
	''' Delete the order item
	''' </summary>
	''' <param name="PositionOrderItemID">Position order item ID</param>
	Public Shared Sub DeletePositionOrderItem(PositionOrderItemID As Integer)

		Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand

			Try

				cmd.CommandText = "
	DELETE FROM	INVENTURA_Dynamic_Order_Item 
	WHERE		ID = @ID "

				cmd.Parameters.AddWithValue("@ID", PositionOrderItemID)

				cmd.ExecuteNonQuery()

			Catch ex As Exception
				' Errors are only logged, and the caller gets no result.
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try

		End Using

	End Sub

	''' <summary>
	''' Get the dynamic inventory OrderID value from the specified PositionOrderItemID
	''' </summary>
	''' <param name="PositionOrderItemID">Position order item ID</param>
	Public Shared Function GetPositionOrderID(PositionOrderItemID As Integer) As Integer

		Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand

			Try

				cmd.CommandText = "
	SELECT		OrderID 
	FROM		INVENTURA_Dynamic_Order_Item 
	WHERE		ID = @ID "

				cmd.Parameters.AddWithValue("@ID", PositionOrderItemID)

				Return cmd.ScalarInt32()

			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				' Callers must check for -1 before using the value as an order ID.
				Return -1
			End Try

		End Using

	End Function

End Class
End Namespace
