' Bundles a page of product HTML with OE groups HTML, filter HTML and a last-page flag, all set
' through one constructor.
Namespace Entities

    ''' <summary>
    ''' Levam Product model GetLevamProductsPerPage
    ''' </summary>
    <Serializable>
    Public Class GetLevamProductsPerPage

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


            ' The filter HTML is the third constructor argument, not the first as in the property
            ' list. A positional call that follows the property order would silently exchange
            ' filter and page markup, since all three are strings.
            Me.OEGroupsHTMLContent = oeGroupsHTMLContent
            Me.FilterHTMLContent = filterHtmlContent
            Me.HTMLContent = htmlContent
            Me.IsLastPage = isLastPage

        End Sub

#End Region

    End Class

End Namespace
