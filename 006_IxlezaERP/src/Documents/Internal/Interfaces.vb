Namespace Documents.Internal

    ''' <summary>
    ''' Each document kind here binds IDocument to its own header, amount and item classes; Internal
    ''' and Factoring also get an amount interface.
    ''' </summary>
    Public Interface IInternalDocument
        Inherits IDocument(Of Document, InternalDocumentAmount, InternalDocumentItem)
    End Interface

    Public Interface IInternalDocumentAmount
        Inherits IDocumentAmount
    End Interface

    Public Interface IInternalDocumentItem
        Inherits IDocumentItem
    End Interface

    Public Interface IFactoring
        Inherits IDocument(Of Factoring, FactoringAmount, FactoringItem)
    End Interface

    Public Interface IFactoringAmount
        Inherits IDocumentAmount
    End Interface

    Public Interface IFactoringItem
        Inherits IDocumentItem
    End Interface

    ''' <summary>
    ''' Offsetting has no amount interface of its own; OffsettingAmount is only named in this
    ''' binding.
    ''' </summary>
    Public Interface IOffsetting
        Inherits IDocument(Of Offsetting, OffsettingAmount, OffsettingItem)
    End Interface

    Public Interface IOffsettingItem
        Inherits IDocumentItem
    End Interface

End Namespace
