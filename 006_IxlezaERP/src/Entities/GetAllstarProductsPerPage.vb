' Bundles a page of product HTML with a separate OE groups HTML fragment and a last-page flag. The
' constructor takes them in the order OE groups, page content, flag, which is also the order the
' properties are declared in.
Namespace Entities

    ''' <summary>
    ''' Allstar Product model
    ''' </summary>
    <Serializable>
    Public Class GetAllstarProductsPerPage

#Region "Class interface"

        Public Property OEGroupsHTMLContent As String
        Public Property HTMLContent As String
        ''' <summary>
        ''' Set from the constructor's third argument. It is False by default only if an instance is
        ''' built some other way, for example by a deserializer.
        ''' </summary>
        Public Property IsLastPage As Boolean

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Message constructor
        ''' </summary>
        Public Sub New(oeGroupsHTMLContent As String, htmlContent As String, isLastPage As Boolean)

            Me.OEGroupsHTMLContent = oeGroupsHTMLContent
            Me.HTMLContent = htmlContent
            Me.IsLastPage = isLastPage

        End Sub

#End Region

    End Class

End Namespace
