' Abstract keyed list of search results whose constructor stores the search parameters typed as
' the subclass's own parameter class.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.General

Namespace Documents
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class DocumentSearch(Of SearchParams As DocumentSearchParams) : Inherits ParallelList(Of Integer, DocumentSearchItem)  '_____________________________________________
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Properties"
    Public Property Params As SearchParams
#End Region
    Protected Sub New(ByVal p As DocumentSearchParams)
        ' CType throws if p is not actually a SearchParams instance, so subclasses must pass the
        ' matching parameter type.
        Params = CType(p, SearchParams)
    End Sub
End Class
End Namespace
