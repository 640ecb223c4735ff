Namespace Documents.SystemBasket

    ''' <summary>
    ''' Binds IDocument to the system basket's header, amount and item classes; the amount and item
    ''' interfaces add no members.
    ''' </summary>
    Public Interface ISystemBasket
        Inherits IDocument(Of SystemBasket, SystemBasketAmount, SystemBasketItem)
    End Interface

    Public Interface ISystemBasketAmount
        Inherits IDocumentAmount
    End Interface

    Public Interface ISystemBasketItem
        Inherits IDocumentItem
    End Interface

End Namespace
