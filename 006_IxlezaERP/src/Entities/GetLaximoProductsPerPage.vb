' Bundles a page of product HTML with OE groups HTML, filter HTML and a last-page flag, all set
' through one constructor.
Namespace Entities

    ''' <summary>
    ''' Laximo Product model GetLaximoProductsPerPage
    ''' </summary>
    <Serializable>
    Public Class GetLaximoProductsPerPage

#Region "Class interface"

        Public Property FilterHTMLContent As String
        Public Property OEGroupsHTMLContent As String
        Public Property HTMLContent As String
        Public Property IsLastPage As Boolean

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Message constructor
        ''' </summary>
        Public Sub New(oeGroupsHTMLContent As String, htmlContent As String, filterHtmlContent As String, isLastPage As Boolean)


            ' The constructor takes the filter HTML third, after the page HTML, even though the
            ' property list declares it first. A positional call that follows the property order
            ' would swap filter and page content without any error, since all three are strings.
            Me.OEGroupsHTMLContent = oeGroupsHTMLContent
            Me.FilterHTMLContent = filterHtmlContent
            Me.HTMLContent = htmlContent
            Me.IsLastPage = isLastPage

        End Sub

#End Region

    End Class

End Namespace
