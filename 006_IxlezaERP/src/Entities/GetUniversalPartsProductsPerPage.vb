' Holds one page of universal-parts results: the product HTML, the filter HTML, accompanying
' scripts and a flag telling the caller whether more pages follow.
Namespace Entities
    <Serializable>
    Public Class GetUniversalPartsProductsPerPage
        Public Property FilterHTMLContent As String
        Public Property HTMLContent As String
        Public Property IsLastPage As Boolean
        Public Property Scripts As String

        Public Sub New(ByVal htmlContent As String, ByVal filterHtmlContent As String, scripts As String, ByVal isLastPage As Boolean)
            Me.FilterHTMLContent = filterHtmlContent
            Me.HTMLContent = htmlContent
            Me.IsLastPage = isLastPage
            Me.Scripts = scripts
        End Sub
    End Class
End Namespace
