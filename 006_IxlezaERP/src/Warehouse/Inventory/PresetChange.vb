' Holds one pending change to an inventory preset row or a protocol item and turns it into a T-SQL
' fragment. ChangeValues merges in only the values that are given, and ResetValues clears the
' chosen ones. GetUpdateString looks at ProtocolItemID to pick the target: a positive ID gives an
' UPDATE or DELETE on a protocol item row, and anything else gives an upsert keyed by InventoryID
' and ProductGroupID. Each fragment starts with a space and a newline, so several can be joined
' into one batch. An empty result means there is nothing to write.
Namespace Warehouse.Inventory
Public Class PresetChange
	''' <summary>
	''' The -1 defaults mean "not set". Of these three, GetUpdateString only tests whether
	''' ProtocolItemID is greater than 0.
	''' </summary>
	Public Property InventoryID As Integer = -1
	Public Property ProductGroupID As Integer = -1
	Public Property ProtocolItemID As Integer = -1

	''' <summary>
	''' For these four members, Nothing means "leave the column alone". Each member that has a value
	''' becomes one SET assignment.
	''' </summary>
	Public Property SupplierID As Integer?
	Public Property UnitPrice As Decimal?
	Public Property IsIgnored As Boolean?
	Public Property Note As String = Nothing

	Public Sub New(InventoryID As Integer, ProductGroupID As Integer, ProtocolItemID As Integer, SupplierID As Integer?, UnitPrice As Decimal?, IsIgnored As Boolean?, Note As String)
		Me.InventoryID = InventoryID
		Me.ProductGroupID = ProductGroupID
		Me.ProtocolItemID = ProtocolItemID
		ChangeValues(SupplierID, UnitPrice, IsIgnored, Note)
	End Sub


	''' <summary>
	''' Merge rule: Nothing arguments keep the current value, so this call can never clear a field;
	''' ResetValues does that. For example, ChangeValues(Nothing, 12.5, Nothing, Nothing) changes
	''' only UnitPrice.
	''' </summary>
	Public Sub ChangeValues(SupplierID As Integer?, UnitPrice As Decimal?, IsIgnored As Boolean?, Note As String)
		If SupplierID.HasValue Then Me.SupplierID = SupplierID
		If UnitPrice.HasValue Then Me.UnitPrice = UnitPrice
		If IsIgnored.HasValue Then Me.IsIgnored = IsIgnored
		If Note IsNot Nothing Then Me.Note = Note
	End Sub

	Public Sub ResetValues(ResetSupplierID As Boolean, ResetUnitPrice As Boolean, ResetIsIgnored As Boolean, ResetNote As Boolean)
		If ResetSupplierID Then Me.SupplierID = Nothing
		If ResetUnitPrice Then Me.UnitPrice = Nothing
		If ResetIsIgnored Then Me.IsIgnored = Nothing
		If ResetNote Then Me.Note = Nothing
	End Sub


	Public Function GetUpdateString() As String
		' Any ProtocolItemID of 0 or below, including the -1 default, goes to the preset upsert.
		If ProtocolItemID > 0 Then Return GetUpdateStringForProtocol()
		Return GetUpdateStringForPreset()
	End Function

	Private Function GetUpdateStringForProtocol() As String
		Try
			Dim UpdString As String = ""

			'SupplierID
			If SupplierID.HasValue Then
				' A comma is added only after an earlier assignment. SupplierID 5 plus a price
				' gives " SupplierID = 5 ,  UnitPrice = … ".
				UpdString += If(UpdString.Length > 0, ", ", "") + " SupplierID = " + CStr(SupplierID) + " "
			End If

			'UnitPrice
			If UnitPrice.HasValue Then
				UpdString += If(UpdString.Length > 0, ", ", "") + " UnitPrice = " + ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(CDbl(UnitPrice.Value), 2) + " "
			End If

			'IsIgnored
			If IsIgnored Then
				' If treats a Nothing IsIgnored as False. True returns only the DELETE, and the
				' SupplierID and UnitPrice pieces built above are dropped.
				Return " " + vbNewLine + " DELETE FROM INVENTURA_Dynamic_Protocol_Item WHERE ID = " + CStr(ProtocolItemID) + " "
			End If

			'Note - Neřeší se Note na rozdílech ve sloupci, ale až v popupu

			If UpdString.Trim.Length > 0 Then
				Return " " + vbNewLine + "	UPDATE INVENTURA_Dynamic_Protocol_Item SET " + UpdString + " WHERE ID = " + CStr(ProtocolItemID) + " "
			End If

		Catch ex As Exception

		End Try
		' Reached when there are no changes or when an exception was caught, so callers get "" in
		' both cases.
		Return ""
	End Function

	Private Function GetUpdateStringForPreset() As String
		Try
			Dim UpdString As String = ""
			Dim InsertColumns As String = ""
			Dim InsertValues As String = ""

			'SupplierID
			If SupplierID.HasValue Then
				' Each column goes into the SET list and the INSERT column and value lists in the
				' same order, which keeps the INSERT columns and values lined up.
				UpdString += If(UpdString.Length > 0, ", ", "") + " PresetSupplierID = " + CStr(SupplierID) + " "
				InsertColumns += ", PresetSupplierID"
				InsertValues += ", " + CStr(SupplierID) + " "
			End If

			'UnitPrice
			If UnitPrice.HasValue Then
				UpdString += If(UpdString.Length > 0, ", ", "") + " PresetUnitPrice = " + ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(CDbl(UnitPrice.Value), 2) + " "
				InsertColumns += ", PresetUnitPrice"
				InsertValues += ", " + ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(CDbl(UnitPrice.Value), 2) + " "
			End If

			'IsIgnored
			If IsIgnored.HasValue Then
				' IsIgnored has a value here, so it is written as 1 or 0.
				UpdString += If(UpdString.Length > 0, ", ", "") + " PresetIsIgnored = " + CStr(If(IsIgnored, 1, 0)) + " "
				InsertColumns += ", PresetIsIgnored"
				InsertValues += ", " + CStr(If(IsIgnored, 1, 0)) + " "
			End If

			'Note
			If Note IsNot Nothing Then
				' Note is passed through CorrectSQLString and then wrapped in single quotes, in
				' both the SET and the VALUES part.
				UpdString += If(UpdString.Length > 0, ", ", "") + " PresetNote = '" + ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Note) + "' "
				InsertColumns += ", PresetNote"
				InsertValues += ", '" + ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Note) + "' "
			End If

			If UpdString.Trim.Length > 0 Then
				' IF EXISTS chooses an UPDATE when a row exists for the (InventoryID,
				' ProductGroupID) pair. Otherwise it runs an INSERT with those keys plus the same
				' columns; InsertColumns begins with ", ", so it follows ProductGroupID directly.
				Return " " + vbNewLine + "	IF EXISTS( SELECT * FROM INVENTURA_Dynamic_Inventory_PresetItem with (nolock) WHERE InventoryID = " + CStr(InventoryID) + " AND ProductGroupID = " + CStr(ProductGroupID) + ") " + vbNewLine +
					   "		BEGIN " + vbNewLine +
					   "			UPDATE INVENTURA_Dynamic_Inventory_PresetItem SET " + UpdString + " WHERE InventoryID = " + CStr(InventoryID) + " AND ProductGroupID = " + CStr(ProductGroupID) + " " + vbNewLine +
					   "		END " + vbNewLine +
					   "	ELSE " + vbNewLine +
					   "		BEGIN " + vbNewLine +
					   "			INSERT INTO INVENTURA_Dynamic_Inventory_PresetItem (InventoryID, ProductGroupID " + InsertColumns + ") " + vbNewLine +
					   "			VALUES (" + CStr(InventoryID) + ", " + CStr(ProductGroupID) + InsertValues + ") " + vbNewLine +
					   "		END "
			End If
		Catch ex As Exception

		End Try
		Return ""
	End Function

End Class
End Namespace
