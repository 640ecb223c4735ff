' Base item reference in which only Code is required. The other fields default to empty strings,
' and PairID defaults to -1.
Namespace Catalogs

Public MustInherit Class RequestItem

    Inherits Ixleza.Core.API.APIObject

    Public Property Prefix As String = ""

    <ComponentModel.DataAnnotations.Required>
    Public Property Code As String = ""

    Public Property Brand As String = ""

    Public Property PairID As Integer = -1

End Class

End Namespace
