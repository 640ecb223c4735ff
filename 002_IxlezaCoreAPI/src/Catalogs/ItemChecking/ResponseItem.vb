' Pairs a requested item with the catalog item returned for it.
Namespace Catalogs.ItemChecking

Public NotInheritable Class ResponseItem

    Inherits Ixleza.Core.API.APIObject

    Public Property RequestItem As RequestItem

    Public Property ResponseItem As CatalogItem

End Class

End Namespace
