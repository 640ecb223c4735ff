Namespace Documents
    ''' <summary>
    ''' A document line with its amounts, for the customer and for a subcustomer.
    ''' </summary>
    Public Interface IDocumentItem(Of TDocumentItemAmount As IDocumentItemAmount)
        Property TypeID As DocumentItemType
        Property Brand As String
        Property Text As String
        Property Amount As TDocumentItemAmount
        Property AmountSubcustomer As TDocumentItemAmount
    End Interface
End Namespace
