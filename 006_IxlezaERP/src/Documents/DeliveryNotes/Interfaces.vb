Namespace Documents.DeliveryNotes

    ''' <summary>
    ''' Order link reused by item contracts through inheritance; IDeliveryNoteItem takes it together
    ''' with IHasOrderItem.
    ''' </summary>
    Public Interface IHasOrder
        Property IDOrder As Integer
        Property OrderNumber As String
    End Interface

    Public Interface IHasOrderItem
        Property IDOrderItem As Integer
    End Interface

    ''' <summary>
    ''' Adds IntrastatCode to IDocumentItem; IDeliveryNoteItem builds on it, so every delivery-note
    ''' item exposes that code.
    ''' </summary>
    Public Interface IDocumentItemWithTax
        Inherits IDocumentItem
        Property IntrastatCode As String
    End Interface

    ''' <summary>
    ''' Self-referencing generic: TDeliveryNote must implement this same interface with the same
    ''' amount and item types, which binds the base IDocument to the concrete note class rather than
    ''' to the interface itself.
    ''' </summary>
    Public Interface IDeliveryNote(Of TDeliveryNote As IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem), TDeliveryNoteAmount As IDeliveryNoteAmount, TDeliveryNoteItem As IDeliveryNoteItem)
        Inherits IDocument(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem)
        Property PartnerID As Integer
        Property PartnerBranchID As Integer
        Property SystemBranchID As Integer
        Property TransportID As Integer
        Property DateIssued As Date
        Property DateOfExpedition As Date
        Property DateOfInvoicing As Date
        Property PaymentMethod As Payments.PaymentMethods
    End Interface

    Public Interface IDeliveryNoteAmount
        Inherits IDocumentAmount
    End Interface

    ''' <summary>
    ''' Joins the tax, order and order-item contracts and adds catalogue IDs, net unit weight and an
    ''' invoice link, so one item refers both to an order line and to an invoice.
    ''' </summary>
    Public Interface IDeliveryNoteItem
        Inherits IDocumentItemWithTax, IHasOrder, IHasOrderItem
        Property IDCatalogItem As Integer
        Property IDCatalogSubitem As Integer
        Property UnitWeightNetto As Double
        Property IDInvoice As Integer
        Property InvoiceNumber As String
    End Interface

End Namespace

Namespace Documents.DeliveryNotes.Issued

    ''' <summary>
    ''' Pins the generic parameters to DeliveryNote, IssuedDeliveryNoteAmount and DeliveryNoteItem,
    ''' and adds address, transport name and DruhVydeje.
    ''' </summary>
    Public Interface IIssuedDeliveryNote
        Inherits IDeliveryNote(Of DeliveryNote, IssuedDeliveryNoteAmount, DeliveryNoteItem)
        Property DeliveryAddress As Partners.Address
        Property TransportName As String
        Property DeliveryType As DruhVydeje
    End Interface

    Public Interface IIssuedDeliveryNoteAmount
        Inherits IDeliveryNoteAmount
    End Interface

    ''' <summary>
    ''' The SourceDocument properties keep another document's ID, number and payment method on the
    ''' item itself.
    ''' </summary>
    Public Interface IIssuedDeliveryNoteItem
        Inherits IDeliveryNoteItem
        Property SearchInfoVehicle As String
        Property SearchInfoText As String
        Property SourceDocumentID As Integer
        Property SourceDocumentNumber As String
        Property SourceDocumentPaymentMethod As Payments.PaymentMethods
    End Interface

End Namespace
