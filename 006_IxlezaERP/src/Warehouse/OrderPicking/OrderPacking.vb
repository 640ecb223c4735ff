' Puts quantities back onto packing-preparation rows: SortNotFoundAgain adds each amount to
' QuantityToPack and flags the row for packing again, all in one batched command.
Imports System.Drawing
Imports System.Reflection
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Ixleza.ERP.Documents.Orders.Sales
Imports Ixleza.ERP.Company
Imports Ixleza.ERP.Warehouse.Locations

Namespace Warehouse.OrderPicking

	Public Class OrderPacking

	#Region "Helps functions"
		Public Shared Sub SortNotFoundAgain(Items As SortedList(Of Integer, Double))
			Using cmd As New SQLCommand
				Try
					cmd.CommandText = ""
					For Each item In Items
						' Keys are row IDs concatenated into the text. Values go in as Float
						' parameters named after the key, which are unique because SortedList keys
						' are.
						cmd.CommandText &= vbCrLf & vbTab & "UPDATE" & vbTab & vbTab & "OBJEDNAVKY_Polozky_TransportPrepare " & vbCrLf &
							vbTab & "SET" & vbTab & vbTab & vbTab & "QuantityToPack = QuantityToPack + " & cmd.AddParameter("@QuantityToPack" & item.Key, SqlDbType.Float, item.Value) & ", " & vbCrLf &
							vbTab & vbTab & vbTab & vbTab & "DoOrderPacking = 1 " & vbCrLf &
							vbTab & "WHERE" & vbTab & vbTab & "ID = " & item.Key & " "
					Next
					cmd.ExecuteNonQuery()
				Catch ex As Exception
					Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
				End Try
			End Using
		End Sub
	#End Region

	End Class

End Namespace
