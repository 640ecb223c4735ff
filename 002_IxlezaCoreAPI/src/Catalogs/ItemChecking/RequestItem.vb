' One item to check, adding nothing to the shared catalog request item.
Namespace Catalogs.ItemChecking

Public NotInheritable Class RequestItem

    Inherits Ixleza.Core.API.Catalogs.RequestItem

End Class

End Namespace
