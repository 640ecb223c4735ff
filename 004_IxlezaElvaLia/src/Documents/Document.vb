Namespace Documents
    ''' <summary>
    ''' A document: its amounts for the customer and a subcustomer, and its items.
    ''' </summary>
    Public Interface IDocument(Of TDocumentAmount As IDocumentAmount, TDocumentItem As IDocumentItem(Of TDocumentItemAmount), TDocumentItemAmount As IDocumentItemAmount)
        ''' <summary>
        ''' Customer totals; the constraint lets any IDocumentAmount type fill this slot.
        ''' </summary>
        Property Amount As TDocumentAmount
        ''' <summary>
        ''' Same amount type as Amount, held apart for the subcustomer.
        ''' </summary>
        Property AmountSubcustomer As TDocumentAmount
        ''' <summary>
        ''' Item types are bound to TDocumentItemAmount, so every line's amounts share one type.
        ''' </summary>
        Property Items As List(Of TDocumentItem)
    End Interface

    ''' <summary>
    ''' Stores the interface members as auto-properties; Amount and AmountSubcustomer start at their
    ''' type's default until set.
    ''' </summary>
    Public MustInherit Class Document(Of TDocumentAmount As IDocumentAmount, TDocumentItem As IDocumentItem(Of TDocumentItemAmount), TDocumentItemAmount As IDocumentItemAmount)
        Implements IDocument(Of TDocumentAmount, TDocumentItem, TDocumentItemAmount)
        Public Property Amount As TDocumentAmount Implements IDocument(Of TDocumentAmount, TDocumentItem, TDocumentItemAmount).Amount
        Public Property AmountSubcustomer As TDocumentAmount Implements IDocument(Of TDocumentAmount, TDocumentItem, TDocumentItemAmount).AmountSubcustomer
        ''' <summary>
        ''' Created per instance, so Items starts empty rather than Nothing.
        ''' </summary>
        Public Property Items As New List(Of TDocumentItem) Implements IDocument(Of TDocumentAmount, TDocumentItem, TDocumentItemAmount).Items
        Public Property Status As DocumentStatus = DocumentStatus.Unknown
        Public Property Note As String = ""
    End Class
End Namespace
