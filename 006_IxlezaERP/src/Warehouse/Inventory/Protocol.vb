' Creates, updates, counts, deletes and marks as applied the correction protocols attached to an
' inventory, building SQL as text and running it through SQLCommand. A protocol is either a
' position correction or a physical correction protocol, and the type picks which column of the
' inventory and its orders points to it. CreateProtocol inserts and links a protocol. The item
' functions insert an empty protocol item row at once and return an UPDATE batch that the caller
' must run to fill it and link order items. The delete functions unlink the inventory and remove
' the protocol only while it has no items.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient.Utils

Namespace Warehouse.Inventory

	''' <summary>
	''' Metody pro práci s protokoly, které jsou napojeny na inventuru
	''' </summary>
	Public Class Protocol

#Region "EXISTING METHODS"
		''' <summary>
		''' Funkce pro vytvoření protokolu a jeho napojení na inventuru
		''' </summary>
		Public Shared Function CreateProtocol(ByVal Type As ProtocolType, ByVal InventoryID As Integer, ByVal Note As String) As Integer
			Using SQLCommand = New SQLClient.SQLCommand()
				Try
					' Any type other than the two listed keeps the position corrections column.
					Dim InventoryColumn As String = "PositionCorrectionsProtocolID"

					Select Case Type
						Case ProtocolType.PositionCorrections
							InventoryColumn = "PositionCorrectionsProtocolID"
						Case ProtocolType.PhysicalCorrections
							InventoryColumn = "PhysicalCorrectionsProtocolID"
					End Select

					' Založím protokol pro danou inventuru
					Dim NewProtocolID As Integer = Database.Table.AddRow("INVENTURA_Dynamic_Protocol")

					' A non-positive ID from AddRow means no row was created, so -1 is returned
					' without running any update.
					If (NewProtocolID > 0) Then
						' Aktualizuji protokol v záznamu inventury
						' Aktualizuji protokol v záznamu objednávky
						' Aktualizuji protokol ve všech záznamech položek objednávky
						Dim SelectInventoryOrderIDs As String = " SELECT ID FROM INVENTURA_Dynamic_Order with (nolock) WHERE InventoryID = " & InventoryID & " "

						' A single batch names the new row "Protocol <ID>" and records its type as
						' the numeric enum value, the creation time, the session user and the
						' note. The same batch then writes the ID into the type's column of the
						' inventory and of every order belonging to that inventory.
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol " & vbNewLine &
												 vbTab & "SET" & vbTab & vbTab & vbTab & "Name = 'Protocol " & NewProtocolID & "', " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "Type = " & Type & ", " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "CreatedDate = GETDATE(), " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "CreatedUserID = " & Session.Info.User.ID & ", " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "Note = '" & Strings.CorrectSQLString(Note) & "' " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID = " & NewProtocolID & " " & vbNewLine &
												 vbTab & " " & vbNewLine &
												 vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Inventory " & vbNewLine &
												 vbTab & "SET" & vbTab & vbTab & vbTab & InventoryColumn & " = " & NewProtocolID & " " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID = " & InventoryID & " " & vbNewLine &
												 vbTab & " " & vbNewLine &
												 vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Order " & vbNewLine &
												 vbTab & "SET" & vbTab & vbTab & vbTab & InventoryColumn & " = " & NewProtocolID & " " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID IN (" & SelectInventoryOrderIDs & ") "

						' Nastavím timeout na 1800 sekund (30 minut)
						SQLCommand.CommandTimeout = 1800
						' If this batch fails, the exception is logged and -1 is returned, but the
						' row created by AddRow is left in place.
						SQLCommand.ExecuteNonQuery()

						Return NewProtocolID

					Else
						Return -1
					End If

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					' Callers get -1 both when AddRow yields no row and when the update fails.
					Return -1

				End Try
			End Using
		End Function
		''' <summary>
		''' Funkce pro aktualizaci záznamu protokolu
		''' </summary>
		Public Shared Sub UpdateProtocol(ByVal ProtocolID As Integer, ByVal Name As String, ByVal Note As String)
			Using SQLCommand = New SQLClient.SQLCommand()
				Try
					' Non-positive IDs do nothing. Unlike CreateProtocol, failures are rethrown
					' after logging, and 50 and 250 are passed to CorrectSQLString with the name
					' and note.
					If (ProtocolID > 0) Then
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol " & vbNewLine &
												 vbTab & "SET" & vbTab & vbTab & vbTab & "Name = '" & Strings.CorrectSQLString(Name, 50) & "', " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "Note = '" & Strings.CorrectSQLString(Note, 250) & "' " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID = " & ProtocolID & " "

						SQLCommand.ExecuteNonQuery()
					End If

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Throw
				End Try
			End Using
		End Sub

		''' <summary>
		''' Funkce pro zjištění počtu položek protokolu
		''' </summary>
		Public Shared Function GetNumberOfItems(ByVal ProtocolID As Integer) As Integer
			Using SQLCommand = New SQLClient.SQLCommand()
				Try
					' Returns -1 for a non-positive ID or on error, so 0 means a valid protocol
					' with no items.
					If (ProtocolID > 0) Then
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "SELECT" & vbTab & vbTab & "COUNT(ID) " & vbNewLine &
												 vbTab & "FROM" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol_Item" & vbTab & vbTab & "with (nolock) " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ProtocolID = " & ProtocolID & " "

						Return SQLCommand.ScalarInt32()

					Else
						Return -1
					End If

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return -1

				End Try
			End Using
		End Function


		''' <summary>
		''' Funkce pro smazání pozičního protokolu
		''' </summary>
		Public Shared Function DeletePositionProtocol(ByVal InventoryID As Integer, ByVal ProtocolID As Integer) As Boolean
			Using SQLCommand = New SQLClient.SQLCommand()
				Try
					' Only the protocol ID must be positive; InventoryID is used as given.
					If (ProtocolID > 0) Then
						' Odstraním hodnotu protokolu v inventuře, poté odstraním protokol, pokud neexistují žádné položky s daným protokolem
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "UPDATE INVENTURA_Dynamic_Inventory SET PositionCorrectionsProtocolID = -1 WHERE ID = " & InventoryID & " " & vbNewLine &
												 vbTab & " " & vbNewLine &
												 vbTab & "DELETE FROM INVENTURA_Dynamic_Protocol " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID = " & ProtocolID & " " & vbNewLine &
												 vbTab & vbTab & vbTab & "AND ID NOT IN (" & vbTab & "SELECT" & vbTab & vbTab & "ProtocolID " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol_Item" & vbTab & vbTab & "with (nolock) " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "ProtocolID = " & ProtocolID & " " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & ") " & vbNewLine &
												 vbTab & " "c

						' Nastavím timeout na 1800 sekund (30 minut)
						SQLCommand.CommandTimeout = 1800
						SQLCommand.ExecuteNonQuery()
						Return True

					Else
						Return False
					End If

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return False

				End Try
			End Using
		End Function

		''' <summary>
		''' Funkce pro smazání fyzického protokolu
		''' </summary>
		Public Shared Function DeletePhysicalProtocol(ByVal InventoryID As Integer, ByVal ProtocolID As Integer) As Boolean
			Using SQLCommand = New SQLClient.SQLCommand()
				Try
					' Mirrors DeletePositionProtocol but clears the physical corrections column.
					' Here too, True means the batch ran, not that the protocol was deleted.
					If (ProtocolID > 0) Then
						' Odstraním hodnotu protokolu v inventuře, poté odstraním protokol, pokud neexistují žádné položky s daným protokolem
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "UPDATE INVENTURA_Dynamic_Inventory SET PhysicalCorrectionsProtocolID = -1 WHERE ID = " & InventoryID & " " & vbNewLine &
												 vbTab & " " & vbNewLine &
												 vbTab & "DELETE FROM INVENTURA_Dynamic_Protocol " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID = " & ProtocolID & " " & vbNewLine &
												 vbTab & vbTab & vbTab & "AND ID NOT IN (" & vbTab & "SELECT" & vbTab & vbTab & "ProtocolID " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol_Item" & vbTab & vbTab & "with (nolock) " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "ProtocolID = " & ProtocolID & " " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & ") " & vbNewLine &
												 vbTab & " "c

						' Nastavím timeout na 1800 sekund (30 minut)
						SQLCommand.CommandTimeout = 1800
						SQLCommand.ExecuteNonQuery()
						Return True

					Else
						Return False
					End If

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return False

				End Try
			End Using
		End Function


		''' <summary>
		''' Funkce pro aktualizaci protokolu - nastaví datum a uživatele potvrzení protokolu
		''' </summary>
		Public Shared Sub SetProtocolApplied(ByVal ProtocolID As Integer)
			Using SQLCommand = New SQLClient.SQLCommand()
				Try
					' Stamps the current time and session user as the confirmation. Non-positive
					' IDs do nothing, and failures are logged and rethrown.
					If (ProtocolID > 0) Then
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol " & vbNewLine &
												 vbTab & "SET" & vbTab & vbTab & vbTab & "AppliedDate = GETDATE(), " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "AppliedUserID = " & Session.Info.User.ID & " " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "ID = " & ProtocolID & " "

						SQLCommand.ExecuteNonQuery()
					End If

				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Throw
				End Try
			End Using
		End Sub

		''' <summary>
		''' Funkce pro vyplnění položky pozičního protokolu a vrácení SQL příkazu
		''' </summary>
		Public Shared Function CreatePositionProtocolItemSQLQuery(ByVal ProtocolID As Integer, ByVal PositionProtocolItem As PositionProtocolItem) As String
			Try
				Dim SQLQuery As String = ""
				' AddRow inserts the empty item row immediately to obtain its ID, while the
				' returned text only fills it. If the caller never runs the text, the empty row
				' stays.
				Dim ProtocolItemID As Integer = Database.Table.AddRow("INVENTURA_Dynamic_Protocol_Item")

				' QuantityBefore takes the quantity in the position and QuantityAfter the checked
				' quantity. Every number passes through Numeric.ToSQLFormat before concatenation.
				SQLQuery = SQLQuery & " " & vbNewLine &
						   vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol_Item " & vbNewLine &
						   vbTab & "SET" & vbTab & vbTab & vbTab & "ProtocolID = " & ProtocolID & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "LocationID = " & PositionProtocolItem.LocationID & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "ProductGroupID = " & PositionProtocolItem.ProductGroupID & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "QuantityBefore = " & Numeric.ToSQLFormat(PositionProtocolItem.QuantityInPosition) & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "QuantityAfter = " & Numeric.ToSQLFormat(PositionProtocolItem.QuantityChecked) & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "QuantityDifference = " & Numeric.ToSQLFormat(PositionProtocolItem.QuantityDifference) & " " & vbNewLine &
						   vbTab & "WHERE" & vbTab & vbTab & "ID = " & ProtocolItemID & " " & vbNewLine &
						   vbTab & " "

				' Napojím vazbu skrze položky objednávky
				For Each ItemID As Integer In PositionProtocolItem.ItemIDs
					' Each order item gets its own UPDATE. For example, ItemIDs 5 and 7 add two
					' statements pointing those order items at the new protocol item.
					SQLQuery = SQLQuery & " " & vbNewLine &
							   vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Order_Item " & vbNewLine &
							   vbTab & "SET" & vbTab & vbTab & vbTab & "PositionCorrectionsProtocolItemID = " & ProtocolItemID & " " & vbNewLine &
							   vbTab & "WHERE" & vbTab & vbTab & "ID = " & ItemID & " " & vbNewLine &
							   vbTab & " "
				Next

				Return SQLQuery

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				' An empty string signals failure. If the error came after AddRow, the row it
				' added remains.
				Return ""

			End Try
		End Function

		''' <summary>
		''' Funkce pro vyplnění položky fyzického protokolu a vrácení SQL příkazu
		''' </summary>
		Public Shared Function CreatePhysicalProtocolItemSQLQuery(ByVal ProtocolID As Integer, ByVal PhysicalProtocolItem As PhysicalProtocolItem) As String
			Try
				Dim SQLQuery As String = ""
				' Works like the position variant, but stores supplier and unit price instead of
				' location and takes QuantityBefore from the stock quantity. It links order items
				' through PhysicalCorrectionsProtocolItemID.
				Dim ProtocolItemID As Integer = Database.Table.AddRow("INVENTURA_Dynamic_Protocol_Item")

				SQLQuery = SQLQuery & " " & vbNewLine &
						   vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol_Item " & vbNewLine &
						   vbTab & "SET" & vbTab & vbTab & vbTab & "ProtocolID = " & ProtocolID & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "ProductGroupID = " & PhysicalProtocolItem.ProductGroupID & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "SupplierID = " & PhysicalProtocolItem.SupplierID & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "UnitPrice = " & Numeric.ToSQLFormat(PhysicalProtocolItem.UnitPrice) & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "QuantityBefore = " & Numeric.ToSQLFormat(PhysicalProtocolItem.QuantityInStock) & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "QuantityAfter = " & Numeric.ToSQLFormat(PhysicalProtocolItem.QuantityChecked) & ", " & vbNewLine &
						   vbTab & vbTab & vbTab & vbTab & "QuantityDifference = " & Numeric.ToSQLFormat(PhysicalProtocolItem.QuantityDifference) & " " & vbNewLine &
						   vbTab & "WHERE" & vbTab & vbTab & "ID = " & ProtocolItemID & " " & vbNewLine &
						   vbTab & " "

				' Napojím vazbu skrze položky objednávky
				For Each ItemID As Integer In PhysicalProtocolItem.ItemIDs
					SQLQuery = SQLQuery & " " & vbNewLine &
							   vbTab & "UPDATE" & vbTab & vbTab & "INVENTURA_Dynamic_Order_Item " & vbNewLine &
							   vbTab & "SET" & vbTab & vbTab & vbTab & "PhysicalCorrectionsProtocolItemID = " & ProtocolItemID & " " & vbNewLine &
							   vbTab & "WHERE" & vbTab & vbTab & "ID = " & ItemID & " " & vbNewLine &
							   vbTab & " "
				Next

				Return SQLQuery

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Return ""

			End Try
		End Function
#End Region
		''' <summary>
		''' Counts items of the protocol with a positive QuantityDifference and a UnitPrice of zero
		''' or less, for example an item with difference 3 and UnitPrice 0. The ID is not
		''' range-checked, and -1 is returned only on error.
		''' </summary>
		Public Shared Function GetNumberOfItemsToWriteOnWithNoPrice(ProtocolID As Integer) As Integer

			Using SQLCommand = New SQLClient.SQLCommand()
				Try

					SQLCommand.CommandText = " " & vbNewLine &
											 vbTab & "SELECT" & vbTab & vbTab & "COUNT(*) " & vbNewLine &
											 vbTab & "FROM" & vbTab & vbTab & "INVENTURA_Dynamic_Protocol_Item" & vbTab & vbTab & vbTab & "with (nolock) " & vbNewLine &
											 vbTab & "WHERE" & vbTab & vbTab & "ProtocolID = " & ProtocolID & " " & vbNewLine &
											 vbTab & vbTab & vbTab & "AND QuantityDifference > 0 " & vbNewLine &
											 vbTab & vbTab & vbTab & "AND UnitPrice <= 0 "

					Return SQLCommand.ScalarInt32()
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return -1
				End Try
			End Using
		End Function

	End Class
End Namespace
