' Adds paging state and a last-page check to the combined article list.
Imports Ixleza.ERP.Entities

Namespace Catalogs.TecDoc

    Public Class EcommerceArticleList
        Inherits CombinedArticleList


        Public Sub New(Params As CombinedArticleListParamsBase, Purpose As ArticleListPurpose)
            MyBase.New(Params, Purpose)
        End Sub

        Public Property PageItemsCountOffset As Integer

        Default ReadOnly Property IsLastPage(Source As ItemsSource) As Boolean

            Get

                ' For example, with 40 filtered items, offset 32 gives 48 >= 40, so it is the last
                ' page; offset 16 gives 32, so it is not.
                Return PageItemsCountOffset + 16 >= ItemsFiltered(Source).Count

            End Get

        End Property
        Public Property SortedBy As CatalogResult.Sorting


    End Class
End Namespace
