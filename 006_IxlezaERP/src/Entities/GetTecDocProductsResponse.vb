' Holds a block of product HTML and whether it is the final page.
Namespace Entities
    <Serializable>
    Public Class GetTecDocProductsResponse
        Public Property HTMLContent As String
        Public Property IsLastPage As Boolean

        Public Sub New(ByVal htmlContent As String, ByVal isLastPage As Boolean)
            Me.HTMLContent = htmlContent
            Me.IsLastPage = isLastPage
        End Sub
    End Class
End Namespace
