' Request that checks a batch of catalog items. The items are searched by OE code unless
' SearchTarget is changed.
Namespace Catalogs.ItemChecking

Public NotInheritable Class Request

    Inherits Ixleza.Core.API.Catalogs.Request


    <ComponentModel.DataAnnotations.Required, MinCount(1)>
    Public Property Items As New List(Of RequestItem)
    Public Property SearchTarget As CatalogItemSearchTarget = CatalogItemSearchTarget.CodeOE
End Class

End Namespace
