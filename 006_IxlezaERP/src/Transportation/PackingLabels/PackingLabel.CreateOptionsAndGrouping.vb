' Builds option objects for creating packing labels and decides which transport-prepare items or
' existing label items fit a target packing label. Two loaders read database rows and pass each
' row to a PackingItemsGroupedBySettings, paired with a PackingLabelComparedSettings holding
' warehouse, transport service, inter-branch flag, partner, recipient and separated order. A third
' loader reads the same settings for the target label itself. CanItAllBePacked and WhatCanBeMoved
' walk the grouped result as warehouses, transport services, recipients and orders, and compare
' each level with the target. A positive target value must match exactly, a zero or negative one
' accepts anything, and the inter-branch flag must always be equal.
Imports System.Drawing

Imports Ixleza.ElvaLia

Namespace Transportation.PackingLabels
Partial Public Class PackingLabel
	Inherits UIBase(Of IPackingLabel)

#Region "CreateOptions"
	''' <summary>
	''' Input for creating a label. Identifiers default to -1, text to empty, prices to zero and the
	''' package counters to 1. The constructor sets only eight identity values, so the remaining
	''' properties keep their defaults unless they are assigned afterwards.
	''' </summary>
	Public Class CreateOptions
		Public Property SystemBranchID As Integer = -1
		Public Property WarehouseID As Integer = -1
		Public Property TransportID As Integer = -1
		Public Property SubTransportID As Integer = -1
		Public Property PartnerID As Integer = -1
		Public Property PartnerBranchID As Integer = -1
		Public Property SenderID As Integer = -1

		Public Property DocumentID As Integer = -1
		Public Property DocumentTypeToCheck As DocumentTypeToCheck = DocumentTypeToCheck._Nothing
		Public Property Price As Double = 0.0
		Public Property PriceSlozenka As Double = 0.0
		Public Property DocumentNumber As String = ""
		Public Property Note As String = ""
		Public Property VariableSymbol As String = ""
		Public Property SpecificSymbol As String = ""

		''' <summary>
		''' With both defaults at 1, a new option set describes package 1 of 1.
		''' </summary>
		Public Property NumberOfPackages As Integer = 1
		Public Property PackageNumber As Integer = 1

		Public Property IsInterbranch As Boolean = False
		Public Property PackSeparately As Boolean = False

		Public Property PackingLabelType As PackingLabelType = PackingLabelType.Package

		''' <summary>
		''' The parameters share names with the properties (VB ignores case), so they hide them and
		''' every assignment needs Me.
		''' </summary>
		Sub New(ByVal SystemBranchID As Integer, ByVal WarehouseID As Integer, ByVal TransportID As Integer, ByVal IsInterBranch As Boolean, ByVal PartnerID As Integer, ByVal PartnerBranchID As Integer, ByVal DocumentID As Integer, ByVal DocumentType As DocumentTypeToCheck)
			Me.SystemBranchID = SystemBranchID
			Me.WarehouseID = WarehouseID
			Me.TransportID = TransportID
			Me.IsInterbranch = IsInterBranch
			Me.PartnerID = PartnerID
			Me.PartnerBranchID = PartnerBranchID
			Me.DocumentID = DocumentID
			Me.DocumentTypeToCheck = DocumentType
		End Sub
	End Class
#End Region

#Region "Shared functions"
	Partial Public Class DopravaInfo
		Public Property CarovyKodStatic As String = ""
		''' <summary>
		''' Without this initializer the enum would start at its zero value; here it starts at -1.
		''' </summary>
		Public Property DataFormatType As ElvaLia.Transportation.DopravciDataFormat = -1
	End Class

	''' <summary>
	''' Each requested transport-prepare row is turned into one grouped item keyed by its comparison
	''' settings. If the list is empty, the query ends with "IN ()", which SQL Server rejects. The
	''' exception is logged and an empty group is returned.
	''' </summary>
	Public Shared Function LoadTransportPrepareItems(ByVal TransportPrepareIDs As List(Of Integer)) As PackingItemsGroupedBySettings(Of Integer)
		Try
			Dim output As New PackingItemsGroupedBySettings(Of Integer)

			Using SQL As New SQLClient.SQLCommand
				' SeparatedOrderID holds the order ID only when the order has PackSeparately = 1,
				' otherwise -1. Unlike the label queries, no isnull wraps these columns, so a
				' missing joined row reaches the conversion extensions as an empty string.
				SQL.CommandText = "
	SELECT		OBJEDNAVKY_Polozky_Release.IDSKLAD											WarehouseID, 
				OBJEDNAVKY_Polozky_Release.IDDOPRAVA										TransportServiceID, 
				OBJEDNAVKY_Polozky_Release.IsInternal										IsInterBranch, 
				OBJEDNAVKY.ID_Kontakt														PartnerID, 
				OBJEDNAVKY.ID_Prijemce														RecipientID, 
				CASE WHEN OBJEDNAVKY.PackSeparately = 1 THEN OBJEDNAVKY.ID ELSE -1 END		SeparatedOrderID, 
				OBJEDNAVKY_Polozky_TransportPrepare.ID										ItemID 
	FROM		OBJEDNAVKY_Polozky_TransportPrepare		with (nolock) 
	LEFT JOIN	OBJEDNAVKY_Polozky_Release				with (nolock)	ON	OBJEDNAVKY_Polozky_Release.ID = OBJEDNAVKY_Polozky_TransportPrepare.IDPolozkaRelease 
	LEFT JOIN	OBJEDNAVKY								with (nolock)	ON	OBJEDNAVKY.ID = OBJEDNAVKY_Polozky_TransportPrepare.IDObjednavka 
	WHERE		OBJEDNAVKY_Polozky_TransportPrepare.ID IN (" & String.Join(",", TransportPrepareIDs) & ")
	 "
				' A fresh settings object is built per row, so rows never share settings instances
				' once they are handed to AddItem.
				While SQL.Read
					Dim CompSettings As New PackingLabelComparedSettings
					CompSettings.WarehouseID = SQL.Reader("WarehouseID").ToString.ToInt32
					CompSettings.TransportServiceID = SQL.Reader("TransportServiceID").ToString.ToInt32
					CompSettings.IsInterBranch = SQL.Reader("IsInterBranch").ToString.ToBoolean
					CompSettings.PartnerID = SQL.Reader("PartnerID").ToString.ToInt32
					CompSettings.RecipientID = SQL.Reader("RecipientID").ToString.ToInt32
					CompSettings.SeparatedOrderID = SQL.Reader("SeparatedOrderID").ToString.ToInt32
					Dim ItemID As Integer = SQL.Reader("ItemID").ToString.ToInt32
					output.AddItem(CompSettings, ItemID)
				End While
			End Using

			Return output
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return New PackingItemsGroupedBySettings(Of Integer)
		End Try
	End Function

	''' <summary>
	''' Reads every item of one label together with the label's own settings. The transport service
	''' value is SkupinaID from the transport list, not the label's transport ID. A label with no
	''' items still returns one row through the LEFT JOIN, with item ID -1 and quantity 0.
	''' </summary>
	Public Shared Function LoadPackingLabelItems(ByVal PackingLabelID As Integer) As PackingItemsGroupedBySettings(Of PackingLabelItem)
		Try
			Dim output As New PackingItemsGroupedBySettings(Of PackingLabelItem)

			Using SQL As New SQLClient.SQLCommand
				' isnull maps missing values to -1 for identifiers and 0 for the flag and
				' quantity, so the conversions below always receive a number.
				SQL.CommandText = "
	SELECT		isnull(DOPRAVA_NakladoveListy.WarehouseID, -1)				WarehouseID, 
				isnull(DOPRAVA_CIS_SeznamDoprav.SkupinaID, -1)				TransportServiceID, 
				isnull(DOPRAVA_NakladoveListy.IsInterBranch, 0)				IsInterBranch, 
				isnull(DOPRAVA_NakladoveListy.ID_Partner, -1)				PartnerID, 
				isnull(DOPRAVA_NakladoveListy.ID_Prijemce, -1)				RecipientID, 
				isnull(DOPRAVA_NakladoveListy.ID_Objednavka, -1)			SeparatedOrderID, 
				isnull(DOPRAVA_NakladoveListy_Items.ID, -1)					PackingLabelItemID, 
				isnull(DOPRAVA_NakladoveListy_Items.CatalogItemID, -1)		CatalogItemID, 
				isnull(DOPRAVA_NakladoveListy_Items.Quantity, 0)			Quantity 
	FROM		DOPRAVA_NakladoveListy					with (nolock) 
	LEFT JOIN	DOPRAVA_CIS_SeznamDoprav				with (nolock)	ON	DOPRAVA_CIS_SeznamDoprav.ID = DOPRAVA_NakladoveListy.ID_Doprava 
	LEFT JOIN	DOPRAVA_NakladoveListy_Items			with (nolock)	ON	DOPRAVA_NakladoveListy_Items.PackingLabelID = DOPRAVA_NakladoveListy.ID 
	WHERE		DOPRAVA_NakladoveListy.ID =" & PackingLabelID & " 
	 "
				While SQL.Read
					Dim CompSettings As New PackingLabelComparedSettings
					CompSettings.WarehouseID = SQL.Reader("WarehouseID").ToString.ToInt32
					CompSettings.TransportServiceID = SQL.Reader("TransportServiceID").ToString.ToInt32
					CompSettings.IsInterBranch = SQL.Reader("IsInterBranch").ToString.ToBoolean
					CompSettings.PartnerID = SQL.Reader("PartnerID").ToString.ToInt32
					CompSettings.RecipientID = SQL.Reader("RecipientID").ToString.ToInt32
					CompSettings.SeparatedOrderID = SQL.Reader("SeparatedOrderID").ToString.ToInt32

					Dim PackingItem As New PackingLabelItem
					PackingItem.ItemID = SQL.Reader("PackingLabelItemID").ToString.ToInt32
					PackingItem.CatalogItemID = SQL.Reader("CatalogItemID").ToString.ToInt32
					PackingItem.Quantity = SQL.Reader("Quantity").ToString.ToInt32

					output.AddItem(CompSettings, PackingItem)
				End While
			End Using

			Return output
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return New PackingItemsGroupedBySettings(Of PackingLabelItem)
		End Try
	End Function

	''' <summary>
	''' Returns the target label's comparison settings using the same column rules as
	''' LoadPackingLabelItems. Unlike the two item loaders, a failure here is rethrown instead of
	''' being hidden behind an empty result.
	''' </summary>
	Public Shared Function LoadPackingLabelComparedSettings(ByVal PackingLabelID As Integer) As PackingLabelComparedSettings
		Try
			Dim output As New PackingLabelComparedSettings

			Using SQL As New SQLClient.SQLCommand
				SQL.CommandText = "
	SELECT		isnull(DOPRAVA_NakladoveListy.WarehouseID, -1)				WarehouseID, 
				isnull(DOPRAVA_CIS_SeznamDoprav.SkupinaID, -1)				TransportServiceID, 
				isnull(DOPRAVA_NakladoveListy.IsInterBranch, 0)				IsInterBranch, 
				isnull(DOPRAVA_NakladoveListy.ID_Partner, -1)				PartnerID, 
				isnull(DOPRAVA_NakladoveListy.ID_Prijemce, -1)				RecipientID, 
				isnull(DOPRAVA_NakladoveListy.ID_Objednavka, -1)			SeparatedOrderID 
	FROM		DOPRAVA_NakladoveListy					with (nolock) 
	LEFT JOIN	DOPRAVA_CIS_SeznamDoprav				with (nolock)	ON	DOPRAVA_CIS_SeznamDoprav.ID = DOPRAVA_NakladoveListy.ID_Doprava 
	WHERE		DOPRAVA_NakladoveListy.ID = " & PackingLabelID & " 
	 "
				' Only the first row is read. If the label is not found, an exception is raised.
				If SQL.Read Then
					output.WarehouseID = SQL.Reader("WarehouseID").ToString.ToInt32
					output.TransportServiceID = SQL.Reader("TransportServiceID").ToString.ToInt32
					output.IsInterBranch = SQL.Reader("IsInterBranch").ToString.ToBoolean
					output.PartnerID = SQL.Reader("PartnerID").ToString.ToInt32
					output.RecipientID = SQL.Reader("RecipientID").ToString.ToInt32
					output.SeparatedOrderID = SQL.Reader("SeparatedOrderID").ToString.ToInt32
				Else
					Throw New InvalidOperationException("Packing label " & PackingLabelID & " was not found.")
				End If
			End Using

			Return output
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			' Rethrowing keeps the original stack. Both callers catch it again, log a second time
			' and fall back to False or an empty list.
			Throw
		End Try
	End Function

	''' <summary>
	''' Returns True If all Items can be packed to PackingLabel
	''' </summary>
	Public Shared Function CanItAllBePacked(ByVal FromTransportPrepareIDs As List(Of Integer), ByVal ToPackingLabelID As Integer) As Boolean
		' The first group that conflicts with the target returns False. An empty or failed load
		' has no groups to check, so the result is False.
		Try
			Dim Items As PackingItemsGroupedBySettings(Of Integer) = LoadTransportPrepareItems(FromTransportPrepareIDs)
			' With nothing to check, the target label is never loaded and the answer is False.
			If Items.Warehouses.Count = 0 Then Return False
			Dim PackingLabelSettings As PackingLabelComparedSettings = LoadPackingLabelComparedSettings(ToPackingLabelID)

			For Each Warehouse As WarehouseWithPackingItems(Of Integer) In Items.Warehouses.Values
				' Example: a target warehouse of 5 rejects a group in warehouse 7. A target of -1
				' (no warehouse) accepts every warehouse.
				If PackingLabelSettings.WarehouseID > 0 AndAlso PackingLabelSettings.WarehouseID <> Warehouse.WarehouseID Then Return False

				For Each Transport As TransportWithPackingItems(Of Integer) In Warehouse.TransportServices.Values
					If PackingLabelSettings.TransportServiceID > 0 AndAlso PackingLabelSettings.TransportServiceID <> Transport.TransportServiceID Then Return False

					For Each Recipient In Transport.Recipients.Values
						' This is the only test without a wildcard: an inter-branch target never
						' accepts non-inter-branch items, and the reverse holds too.
						If PackingLabelSettings.IsInterBranch <> Recipient.IsInterBranch Then Return False
						If PackingLabelSettings.PartnerID > 0 AndAlso PackingLabelSettings.PartnerID <> Recipient.PartnerID Then Return False
						If PackingLabelSettings.RecipientID > 0 AndAlso PackingLabelSettings.RecipientID <> Recipient.RecipientID Then Return False

						For Each _Order In Recipient.Orders.Values
							' Example: a target tied to order 42 accepts only items from order 42
							' packed separately. Items from other orders report -1 and fail. A
							' target with SeparatedOrderID -1 accepts all orders.
							If PackingLabelSettings.SeparatedOrderID > 0 AndAlso PackingLabelSettings.SeparatedOrderID <> _Order.SeparatedOrderID Then Return False
						Next
					Next
				Next
			Next

			Return True
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return False
		End Try
	End Function

	''' <summary>
	''' Returns a Grouped Item List for moving
	''' </summary>
	Public Shared Function WhatCanBeMoved(ByVal FromPackingLabelID As Integer, ByVal ToPackingLabelID As Integer) As List(Of PackingLabelGroupedItem)
		Try
			' Keying by CatalogItemID gives one entry per catalog item, returned in ascending
			' catalog ID order.
			Dim output As New SortedList(Of Integer, PackingLabelGroupedItem)
			Dim Items As PackingItemsGroupedBySettings(Of PackingLabelItem) = LoadPackingLabelItems(FromPackingLabelID)
			Dim PackingLabelSettings As PackingLabelComparedSettings = LoadPackingLabelComparedSettings(ToPackingLabelID)

			For Each Warehouse As WarehouseWithPackingItems(Of PackingLabelItem) In Items.Warehouses.Values
				If PackingLabelSettings.WarehouseID > 0 AndAlso PackingLabelSettings.WarehouseID <> Warehouse.WarehouseID Then Continue For

				For Each Transport As TransportWithPackingItems(Of PackingLabelItem) In Warehouse.TransportServices.Values
					If PackingLabelSettings.TransportServiceID > 0 AndAlso PackingLabelSettings.TransportServiceID <> Transport.TransportServiceID Then Continue For

					For Each Recipient In Transport.Recipients.Values
						If PackingLabelSettings.IsInterBranch <> Recipient.IsInterBranch Then Continue For
						If PackingLabelSettings.PartnerID > 0 AndAlso PackingLabelSettings.PartnerID <> Recipient.PartnerID Then Continue For
						If PackingLabelSettings.RecipientID > 0 AndAlso PackingLabelSettings.RecipientID <> Recipient.RecipientID Then Continue For

						For Each _Order In Recipient.Orders.Values
							If PackingLabelSettings.SeparatedOrderID > 0 AndAlso PackingLabelSettings.SeparatedOrderID <> _Order.SeparatedOrderID Then Continue For

							For Each Item In _Order.Items
								' -1 is the isnull default from the item-less row of an empty
								' source label, so no placeholder entry is created for it.
								If Item.ItemID = -1 Then Continue For
								If Not output.ContainsKey(Item.CatalogItemID) Then output.Add(Item.CatalogItemID, New PackingLabelGroupedItem(Item.CatalogItemID))
								' Quantities are summed once per label item ID. Example: items 10
								' (qty 3) and 11 (qty 2) of catalog item 500 give Quantity 5 with
								' IDs 10 and 11. Seeing item 10 again adds nothing.
								If Not output(Item.CatalogItemID).PackingLabelItemIDs.Contains(Item.ItemID) Then
									output(Item.CatalogItemID).Quantity += Item.Quantity
									output(Item.CatalogItemID).PackingLabelItemIDs.Add(Item.ItemID)
								End If
							Next
						Next
					Next
				Next
			Next

			' The values are copied into a list in the SortedList's key order.
			Return output.Values.ToList
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			Return New List(Of PackingLabelGroupedItem)
		End Try
	End Function
#End Region

End Class
End Namespace
