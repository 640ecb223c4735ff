' Represents one link row between a customer order item and a supplier order item, carrying its
' current and original quantity and its business case. Instances start empty and are filled by
' OrderItemJoinList. The shared functions find link IDs from either side, and their single-ID
' forms wrap the list forms. A failed lookup is logged and returns an empty list.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Documents.Orders.Customer
	Public Class OrderItemJoin
		Inherits DocumentItem

#Region "Main"
		''' <summary>
		''' Get new empty instance
		''' </summary>
		''' <param name="ID">Unique ID of item in database</param>
		Public Sub New(ByVal ID As Integer)
			MyBase.New(ID)
		End Sub
#End Region

#Region "Parameters"
		Public Class LoadParams
			Public Sub New()
				' The constructor overwrites the _NA initializer with the session language, so a
				' new LoadParams always carries the current session's language.
				Lang = Session.Info.Language
			End Sub

			Public Property Lang As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA
		End Class

#End Region

#Region "Properties"
		''' <summary>
		''' These -1 and 0 defaults stay in place when the load finds no matching row.
		''' </summary>
		Public Property SupplierOrderItemID As Integer = -1
		Public Property CustomerOrderItemID As Integer = -1
		Public Property Quantity As Double = 0
		Public Property QuantityOriginal As Double = 0
		Public Property BusinessCaseID As Integer = -1
#End Region

#Region "CRUD"

		Public Shared Function GetIDsByCustomerOrderItemID(ByVal OrderItemID As Integer) As List(Of Integer)
			Return GetIDsByCustomerOrderItemIDs(New List(Of Integer) From {OrderItemID})
		End Function

		Public Shared Function GetIDsByCustomerOrderItemIDs(ByVal OrderItemIDs As List(Of Integer)) As List(Of Integer)
			Try
				Using SQL As New SQLCommand
					Dim DB As New Database.Query

					DB.Append("	SELECT		ID ")
					DB.Append("	FROM		OBJEDNAVKY_Polozky_Vazby		with (nolock) ")
					' Matches on the customer-side column; the supplier variant below differs only
					' in filtering on ID_Polozka.
					DB.Append("	WHERE		ID_PolozkaOdberatele IN (SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", OrderItemIDs) & ") ")

					SQL.CommandText = DB.Text
					Return SQL.ExecuteList()
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
				' An empty list on failure lets callers such as GetOrderItemJoins carry on with no
				' joins.
				Return New List(Of Integer)
			End Try
		End Function

		Public Shared Function GetIDsBySupplierOrderItemID(ByVal OrderItemID As Integer) As List(Of Integer)
			Return GetIDsBySupplierOrderItemIDs(New List(Of Integer) From {OrderItemID})
		End Function

		Public Shared Function GetIDsBySupplierOrderItemIDs(ByVal OrderItemIDs As List(Of Integer)) As List(Of Integer)
			Try
				Using SQL As New SQLCommand
					Dim DB As New Database.Query

					DB.Append("	SELECT		ID ")
					DB.Append("	FROM		OBJEDNAVKY_Polozky_Vazby		with (nolock) ")
					DB.Append("	WHERE		ID_Polozka IN (SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", OrderItemIDs) & ") ")

					SQL.CommandText = DB.Text
					Return SQL.ExecuteList()
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
				Return New List(Of Integer)
			End Try
		End Function

#End Region

	End Class
End Namespace
