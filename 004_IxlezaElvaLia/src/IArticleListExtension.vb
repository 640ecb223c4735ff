' Filters articles to those hidden neither by brand nor by criteria, returning a new list in input
' order.
Imports Ixleza.ElvaLia.Catalogs


Public Module IArticleListExtension
    Public Function FilteredIn(ByVal Value As IEnumerable(Of IArticle)) As List(Of IArticle)
        Dim nList As New List(Of IArticle)
        For Each nArticle As IArticle In Value
            If nArticle.HiddenByBrand = False And nArticle.HiddenByCriteria = False Then nList.Add(nArticle)
        Next
        Return nList
    End Function
End Module
