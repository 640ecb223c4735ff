' Shared helpers that write rows of the dynamic inventory protocol item table, alongside an
' instance shape that carries one item's group, supplier, price and quantity data. Each shared
' method opens its own command, runs one statement and logs any exception instead of rethrowing,
' so callers get no failure signal. SetDeliveryNoteID and DeleteItems act on a batch of row IDs;
' InsertItem first creates a row and then fills it in.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports System.Reflection

Namespace Warehouse.Inventory

	Public Class PhysicalProtocolItem

		Public Property ID As Integer = -1
		Public Property ProductGroupID As Integer = -1
		Public Property ProductGroupCode As String = ""
		Public Property ProductGroupTecDocCode As String = ""
		Public Property ProductGroupBrandID As String = ""
		Public Property ProductGroupBrandName As String = ""
		Public Property ProductGroupName As String = ""
		Public Property SupplierID As Integer = -1
		Public Property SupplierName As String = ""
		Public Property SupplierNameShort As String = ""
		Public Property UnitPrice As Decimal = 0D
		Public Property TotalPrice As Decimal = 0D
		''' <summary>
		''' Defaults to 1, unlike the other quantities, which start at 0.
		''' </summary>
		Public Property MultipleOrderQuantity As Decimal = 1D
		Public Property QuantityInStock As Decimal = 0D
		Public Property QuantityChecked As Decimal = 0D
		Public Property QuantityDifference As Decimal = 0D

		Public Property ItemIDs As New List(Of Integer)


		Public Shared Sub SetDeliveryNoteID(ByVal ItemIDs As List(Of Integer), ByVal DeliveryNoteID As Integer, ByVal MovementType As Documents.DruhPohybu)
			Using ccd As New SQLCommand

				Try
					' An empty list is skipped because "IN ()" is not valid SQL; IDs {5, 9} become
					' "ID IN (5, 9)".
					If ItemIDs.Count > 0 Then
						' The enum is concatenated into the SQL, so its numeric value is what gets
						' stored.
						ccd.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Protocol_Item 
	SET			DeliveryNoteID = " & DeliveryNoteID & ", 
				DeliveryNoteMovementType = " & MovementType & " 
	WHERE		ID IN (" & String.Join(", ", ItemIDs) & ") "
						' 1800 seconds allows up to 30 minutes for large batches.
						ccd.CommandTimeout = 1800
						ccd.ExecuteNonQuery()
					End If

				Catch ex As Exception
					' The exception is only logged, so a failed update leaves the caller unaware.
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				End Try

			End Using
		End Sub

		Public Shared Sub InsertItem(ByVal ProtocolID As Integer, ByVal ProductGroupID As Integer, ByVal Quantity As Integer, ByVal SupplierID As Integer, ByVal UnitPrice As Decimal)
			Using ccd As New SQLCommand

				Try
					' The value returned by Database.Table.AddRow is used as the row ID to update.
					' With QuantityBefore fixed at 0, a Quantity of 3 gives QuantityAfter 3 and
					' QuantityDifference 3.
					ccd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Protocol_Item 
	SET			ProtocolID = @ProtocolID, 
				ProductGroupID = @ProductGroupID, 
				QuantityBefore = 0, 
				QuantityAfter = @Quantity, 
				QuantityDifference = @Quantity, 
				SupplierID = @SupplierID, 
				UnitPrice = @UnitPrice 
	WHERE		ID = " & Database.Table.AddRow("INVENTURA_Dynamic_Protocol_Item")
					ccd.AddParameter("@ProtocolID", SqlDbType.Int, ProtocolID)
					ccd.AddParameter("@ProductGroupID", SqlDbType.Int, ProductGroupID)
					' The Integer quantity is sent as a Decimal parameter for both quantity
					' columns.
					ccd.AddParameter("@Quantity", SqlDbType.Decimal, Quantity)
					ccd.AddParameter("@SupplierID", SqlDbType.Int, SupplierID)
					ccd.AddParameter("@UnitPrice", SqlDbType.Decimal, UnitPrice)
					ccd.ExecuteNonQuery()

				Catch ex As Exception
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				End Try

			End Using
		End Sub

		Public Shared Sub DeleteItems(ByVal ItemIDs As List(Of Integer))
			Using ccd As New SQLCommand

				Try
					If ItemIDs.Count > 0 Then
						ccd.CommandText = " 
	DELETE FROM	INVENTURA_Dynamic_Protocol_Item 
	WHERE		ID IN (" & String.Join(",", ItemIDs) & ") "
						ccd.CommandTimeout = 1800
						ccd.ExecuteNonQuery()
					End If

				Catch ex As Exception
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				End Try

			End Using
		End Sub

		Public Shared Sub SetQuantityApplied(ByVal ItemID As Integer, ByVal QuantityApplied As Decimal)
			Using ccd As New SQLCommand

				Try
					' IDs of zero or below, including the -1 default, write nothing.
					If ItemID > 0 Then
						' ToSQLFormat turns the decimal into the literal placed directly in the
						' SQL text.
						ccd.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Protocol_Item 
	SET			QuantityApplied = " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(QuantityApplied) & " 
	WHERE		ID = " & ItemID & " "
						ccd.CommandTimeout = 1800
						ccd.ExecuteNonQuery()
					End If

				Catch ex As Exception
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				End Try

			End Using
		End Sub

	End Class

End Namespace
