' Applies a physical inventory protocol's quantity differences to stock as a background process.
' Process loads the protocol items and sends positive differences to goods receipts, one per
' supplier. Negative differences go to one internal issue note, drawn across the product group's
' warehouse cards. Each item gets its applied quantity recorded, and its document ID is written
' back in batches of 20 before the protocol is marked applied. Run must set ProtocolID and
' WarehouseID before RunAsync, because Process reads those fields. An exception is logged and ends
' the run, leaving earlier writes in place.
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global.Products
Imports Ixleza.ERP.Documents
Imports Ixleza.ERP.Documents.DeliveryNotes
Imports Ixleza.ERP.Documents.DeliveryNotes.Issued
Imports Ixleza.ERP.Documents.DeliveryNotes.Received
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Processing

Namespace Warehouse.Inventory.Processes
''' <summary>
''' Aplikování fyzických rozdílů z protokolu
''' </summary>
Public Class ApplyingPhysicalProtocolProcess
	Inherits ProcessAsyncEx

	''' <summary>
	''' Both fields are set by Run. If ProtocolID is 0 or below, Process reports only the start and
	''' the load phase.
	''' </summary>
	Public ProtocolID As Integer = -1
	Public WarehouseID As Integer = -1

	Public Sub New()
		MyBase.New(True, "Aplikování fyzických rozdílů z protokolu", False, PerformanceImpact.mid)
	End Sub

	Public Sub Run(ProtocolID As Integer, WarehouseID As Integer)
		Me.ProtocolID = ProtocolID
		Me.WarehouseID = WarehouseID
		RunAsync()
	End Sub

	Protected Overrides Sub Process()
		Try
			ReportProgress(0, "")
			Dim Items As New List(Of PhysicalProtocolItem)
			'Načtení fyzických rozdílů
			ReportProgress(6, 0, "Načtení fyzických rozdílů", 1, 0, "")
			If ProtocolID > 0 Then
				Items = PhysicalProtocol.LoadPhysicalProtocolItems(ProtocolID)

				Dim IncomingItems As New List(Of PhysicalProtocolItem)
				Dim ExpiringItems As New List(Of PhysicalProtocolItem)
				For Each Item In Items
					' Items with a zero difference go into neither list, so they are not touched
					' and not marked applied.
					If Item.QuantityDifference > 0 Then
						IncomingItems.Add(Item)
					ElseIf Item.QuantityDifference < 0 Then
						ExpiringItems.Add(Item)
					End If
				Next

				'Vytvoření příjemek
				Dim Suppliers As New SortedList(Of Integer, Integer)
				' Suppliers, declared above, maps a supplier ID to the receipt created for it.
				' ReceiptOfGoods_Items maps a receipt ID to the protocol item IDs that got a line
				' on that receipt.
				Dim ReceiptOfGoods_Items As New SortedList(Of Integer, List(Of Integer))
				' Used for items without a supplier (-1) and as both partner IDs on the issue
				' note.
				Dim IDDodavatelPrimarni As Integer = Configuration(Of Config.Global.Products.General).O.IDDodavatelPrimarni
				Dim CatalogItemID As Integer = -1
				Dim WhsCardID As Integer = -1
				Dim UnitID As Integer = -1
				Dim DeliveryNoteItemID As Integer = -1
				ReportProgress(6, 1, "Zápis fyzických rozdílů - příjem", IncomingItems.Count, 0, "")
				Dim i As Integer = 0
				For Each item In IncomingItems
					' This changes the loaded item in memory only, so the fallback supplier drives
					' the receipt grouping and the catalog lookup below.
					If item.SupplierID = -1 Then item.SupplierID = IDDodavatelPrimarni

					' A receipt is created for a supplier when its first item arrives. If Create
					' returns 0 or less, nothing is stored, so the check below skips this item and
					' the supplier's next item tries again.
					If Not Suppliers.ContainsKey(item.SupplierID) Then
						Dim ReceiptSession As New Session(Company.Warehouse.IDStredisko(WarehouseID), WarehouseID)
						Dim ReceiptID As Integer = ReceiptOfGoods.Create(ReceiptSession, item.SupplierID, -1, DruhPrijmu.Inventura, Date.Now)
						If ReceiptID > 0 Then Suppliers.Add(item.SupplierID, ReceiptID)
					End If

					If Suppliers.ContainsKey(item.SupplierID) Then
						CatalogItemID = CatalogItemProduct.GetID(item.ProductGroupID, item.SupplierID, True)
						WhsCardID = WhsCard.GetID(CatalogItemID, WarehouseID, True)
						UnitID = CatalogItem.IDUnitBase(item.ProductGroupID)
						' The quantity is the positive difference, and the protocol unit price is
						' passed for both price arguments.
						DeliveryNoteItemID = ReceiptOfGoods.CreateItem(Suppliers(item.SupplierID), CatalogItemID, WhsCardID, UnitID, CDbl(item.QuantityDifference), "", CDbl(item.UnitPrice), CDbl(item.UnitPrice), 0.0)
						' Only when the receipt line exists: the catalog item's purchase price
						' becomes the protocol price, the applied quantity is recorded, and the
						' item ID is queued for its receipt.
						If DeliveryNoteItemID > 0 Then
							CatalogItemProduct.NakupniCena(CatalogItemID) = CDbl(item.UnitPrice)
							PhysicalProtocolItem.SetQuantityApplied(item.ID, item.QuantityDifference)
							If Not ReceiptOfGoods_Items.ContainsKey(Suppliers(item.SupplierID)) Then
								ReceiptOfGoods_Items.Add(Suppliers(item.SupplierID), New List(Of Integer))
							End If
							ReceiptOfGoods_Items(Suppliers(item.SupplierID)).Add(item.ID)
						End If
					End If
					i += 1
					ReportProgress(6, 1, "Zápis fyzických rozdílů - příjem", IncomingItems.Count, i, "")
				Next

				Dim listID As New List(Of Integer)
				Dim j As Integer = 0
				' Item IDs are flushed in batches of 20 for each receipt. For example, 45 items
				' give calls with 20, 20 and then the remaining 5. listID is emptied before the
				' next receipt starts, so a batch never mixes receipts.
				For Each s In ReceiptOfGoods_Items.Keys
					Dim Count = ReceiptOfGoods_Items(s).Count
					For q = 1 To Count
						listID.Add(ReceiptOfGoods_Items(s)(q - 1))

						If q Mod 20 = 0 Then
							PhysicalProtocolItem.SetDeliveryNoteID(listID, s, DruhPohybu.Prijem)
							' The progress total is estimated as the number of receipts times this
							' receipt's item count.
							ReportProgress(6, 2, "Zápis příjemky k položkám protokolu", ReceiptOfGoods_Items.Count * ReceiptOfGoods_Items(s).Count, (j * ReceiptOfGoods_Items(s).Count) + q, "")
							listID.Clear()
						End If
					Next
					If listID.Count > 0 Then
						PhysicalProtocolItem.SetDeliveryNoteID(listID, s, DruhPohybu.Prijem)
						ReportProgress(6, 2, "Zápis příjemky k položkám protokolu", ReceiptOfGoods_Items.Count * ReceiptOfGoods_Items(s).Count, ReceiptOfGoods_Items.Count * ReceiptOfGoods_Items(s).Count, "")
						listID.Clear()
					End If
					j = j + 1
				Next

				i = 0
				ReportProgress(6, 3, "Zápis fyzických rozdílů - výdej", ExpiringItems.Count, 0, "")
				'Vytvoření výdejek
				If ExpiringItems.Count > 0 Then
					Dim MovementQuantity As Decimal = 0
					Dim DeliveryNoteSession As New Session(Company.Warehouse.IDStredisko(WarehouseID), WarehouseID)
					Dim DeliveryNoteID As Integer = Documents.DeliveryNotes.Issued.DeliveryNote.Create(DeliveryNoteSession, IDDodavatelPrimarni, IDDodavatelPrimarni, DruhVydeje.Inventura, WarehouseID, False, -1, New Documents.DeliveryNotes.Issued.DeliveryNote.CreateOptions())
					' If the issue note can't be created, no issue lines or applied quantities are
					' written for negative items. The protocol is still marked applied below.
					If DeliveryNoteID > 0 Then
						Documents.DeliveryNotes.Issued.DeliveryNote.InterniVydejka(DeliveryNoteID) = True
						Dim WhsCards As New SortedList(Of Integer, Double)
						Dim DeliveryNoteItem_Items As New List(Of Integer)
						For Each item In ExpiringItems
							UnitID = CatalogItem.IDUnitBase(item.ProductGroupID)
							WhsCards = WhsCardGroup.PrehledKaret(item.ProductGroupID, WarehouseID, False)
							' MovementQuantity is the amount still to issue, and it shrinks as
							' cards are used.
							MovementQuantity = Math.Abs(item.QuantityDifference)
							' Cards are used greedily in key order, and cards at zero or below are
							' skipped. For example, a difference of -7 with cards 10→3 and 11→5
							' takes 3 from card 10, then 4 from card 11, then stops at 0. A line
							' that fails to create leaves the remainder as it was.
							For Each wc In WhsCards.Keys
								Dim WhsCardQuantity As Decimal = WhsCards(wc)
								If WhsCardQuantity > 0 Then
									Dim NewWhsCardQuantity As Decimal = 0
									If WhsCardQuantity >= MovementQuantity Then
										NewWhsCardQuantity = MovementQuantity
									Else
										NewWhsCardQuantity = WhsCardQuantity
									End If
									CatalogItemID = WhsCard.IDProdukt(wc)
									DeliveryNoteItemID = Documents.DeliveryNotes.Issued.DeliveryNoteItem.CreateItem(DeliveryNoteSession, DeliveryNoteID, CatalogItemID, wc, UnitID, CDbl(NewWhsCardQuantity), "", CDbl(item.UnitPrice), CDbl(item.UnitPrice), CDbl(item.UnitPrice), -1, 0.0, False, -1, True, -1, -1, -1, -1, -1, False, -1, -1, -1, -1, -1, -1, True)
									If DeliveryNoteItemID > 0 Then
										MovementQuantity -= NewWhsCardQuantity
										If MovementQuantity = 0 Then Exit For
									End If
								End If
							Next
							' Applied means requested minus uncovered, stored as a negative
							' number. For example, -7 with only 3 in stock records -3. The item is
							' queued for the note ID even if nothing was issued.
							Dim appliedQuantity = Math.Abs(item.QuantityDifference) - MovementQuantity
							PhysicalProtocolItem.SetQuantityApplied(item.ID, (-1 * appliedQuantity))
							DeliveryNoteItem_Items.Add(item.ID)

							i += 1
							ReportProgress(6, 3, "Zápis fyzických rozdílů - výdej", ExpiringItems.Count, i, "")
						Next

						Documents.DeliveryNotes.Issued.DeliveryNote.InterniVydejka(DeliveryNoteID) = True
						Dim vList = New List(Of Integer)
						' These are the same batches of 20 as for receipts, all pointing at the
						' single issue note.
						For q = 1 To DeliveryNoteItem_Items.Count
							vList.Add(DeliveryNoteItem_Items(q - 1))

							If q Mod 20 = 0 Then
								PhysicalProtocolItem.SetDeliveryNoteID(vList, DeliveryNoteID, DruhPohybu.Vydej)
								ReportProgress(6, 4, "Zápis výdejky k položkám protokolu", DeliveryNoteItem_Items.Count, q, "")
								vList.Clear()
							End If
						Next
						If vList.Count > 0 Then
							PhysicalProtocolItem.SetDeliveryNoteID(vList, DeliveryNoteID, DruhPohybu.Vydej)
							ReportProgress(6, 4, "Zápis výdejky k položkám protokolu", DeliveryNoteItem_Items.Count, DeliveryNoteItem_Items.Count, "")
							vList.Clear()
						End If
					End If
				End If

				ReportProgress(6, 5, "Uzavření protokolu", 1, 0, "")
				' This runs whenever ProtocolID is positive and nothing threw, whatever number of
				' lines succeeded.
				Protocol.SetProtocolApplied(ProtocolID)
			End If


		Catch ex As Exception
			' Logged and not rethrown. An exception before this point skips SetProtocolApplied.
			Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

End Class
End Namespace
