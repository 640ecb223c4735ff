' Holds one page of rendered product HTML together with a flag that marks whether this page is the
' last one. Both values come from the constructor, so the page content and the paging state travel
' together.
Namespace Entities

    ''' <summary>
    ''' Allstar Disintegration Product model
    ''' </summary>
    <Serializable>
    Public Class GetAllstarDisintegrationProductsResponse

#Region "Class interface"

        Public Property HTMLContent As String
        Public Property IsLastPage As Boolean

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Message constructor
        ''' </summary>
        Public Sub New(htmlContent As String, isLastPage As Boolean)

            Me.HTMLContent = htmlContent
            Me.IsLastPage = isLastPage

        End Sub

#End Region

    End Class

End Namespace
