' Extends the shared document line with the links an invoice line keeps: catalog item and subitem,
' delivery note, and order and order item, plus the Intrastat code and net unit weight. The shared
' ID-based accessors are in the other part of this partial class.
Imports Ixleza.ERP.Core
Imports Ixleza.ERP.Core.API.ControllerAPI.Invoices
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient


Namespace Documents.Invoices
	Partial Public MustInherit Class InvoiceItem
		Inherits DocumentItem
		Implements IInvoiceItem
		Public Property IDCatalogItem As Integer Implements IInvoiceItem.IDCatalogItem
		Public Property IDCatalogSubitem As Integer Implements IInvoiceItem.IDCatalogSubitem
		Public Property IntrastatCode As String Implements IInvoiceItem.IntrastatCode
		Public Property UnitWeightNetto As Double Implements IInvoiceItem.UnitWeightNetto
		Public Property IDDeliveryNote As Integer Implements IInvoiceItem.IDDeliveryNote
		Public Property DeliveryNoteNumber As String Implements IInvoiceItem.DeliveryNoteNumber
		Public Property IDOrder As Integer Implements IInvoiceItem.IDOrder
		Public Property OrderNumber As String Implements IInvoiceItem.OrderNumber
		Public Property IDOrderItem As Integer Implements IInvoiceItem.IDOrderItem

		''' <summary>
		''' Every link ID starts at -1, every text starts as an empty string and the net unit weight
		''' starts at 0, so the string properties of a new line are never Nothing.
		''' </summary>
		Sub New(ID As Integer)
			MyBase.New(ID)
			IDCatalogItem = -1
			IDCatalogSubitem = -1
			IntrastatCode = ""
			UnitWeightNetto = 0
			IDDeliveryNote = -1
			DeliveryNoteNumber = ""
			IDOrder = -1
			OrderNumber = ""
			IDOrderItem = -1
		End Sub


	End Class
End Namespace
