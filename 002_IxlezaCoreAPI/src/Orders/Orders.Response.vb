Namespace Orders

    ''' <summary>
    ''' Base for per-line results. RequestItem links each result back to its request line.
    ''' </summary>
    Public MustInherit Class ResponseItem
        Inherits APIObject

        Public Property RequestItem As RequestItem

        ''' <summary>
        ''' Set only if specified in request
        ''' </summary>
        Public Property CatalogItem As Catalogs.CatalogItem

    End Class

End Namespace
