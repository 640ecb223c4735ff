Namespace Documents.Invoices

    ''' <summary>
    ''' Self-referencing generic like the other document kinds: TInvoice must implement this
    ''' interface with the same amount and item types.
    ''' </summary>
    Public Interface IInvoice(Of TInvoice As IInvoice(Of TInvoice, TInvoiceAmount, TInvoiceItem), TInvoiceAmount As IInvoiceAmount, TInvoiceItem As IInvoiceItem)
        Inherits IDocument(Of TInvoice, TInvoiceAmount, TInvoiceItem)
    End Interface

    Public Interface IInvoiceAmount
        Inherits IDocumentAmount
    End Interface

    ''' <summary>
    ''' IDOrder, OrderNumber and IDOrderItem are declared directly rather than by inheriting
    ''' IHasOrder and IHasOrderItem, so an invoice item cannot be passed where those interfaces are
    ''' required, despite having the same members.
    ''' </summary>
    Public Interface IInvoiceItem
        Inherits IDocumentItem
        Property IDCatalogItem As Integer
        Property IDCatalogSubitem As Integer
        Property IntrastatCode As String
        Property UnitWeightNetto As Double
        Property IDDeliveryNote As Integer
        Property DeliveryNoteNumber As String
        Property IDOrder As Integer
        Property OrderNumber As String
        Property IDOrderItem As Integer
    End Interface

End Namespace

Namespace Documents.Invoices.Issued

    ''' <summary>
    ''' The issued and received variants add no members; they only let code tell the two apart by
    ''' type.
    ''' </summary>
    Public Interface IIssuedInvoiceAmount
        Inherits IInvoiceAmount
    End Interface

    Public Interface IIssuedInvoiceItem
        Inherits IInvoiceItem
    End Interface

End Namespace

Namespace Documents.Invoices.Received

    Public Interface IReceivedInvoiceAmount
        Inherits IInvoiceAmount
    End Interface

    Public Interface IReceivedInvoiceItem
        Inherits IInvoiceItem
    End Interface

End Namespace
