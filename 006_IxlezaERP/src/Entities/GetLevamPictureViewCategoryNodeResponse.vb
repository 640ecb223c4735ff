' Carries two HTML fragments for one category node, a pictures view and a tree view. The
' constructor sets them in that order, so both views can be refreshed from a single response.
Namespace Entities

    ''' <summary>
    ''' Levam category node GetLevamPictureViewCategoryNodeResponse model
    ''' </summary>
    <Serializable>
    Public Class GetLevamPictureViewCategoryNodeResponse

#Region "Class interface"

        Public Property PicturesViewHTMLContent As String
        Public Property TreeViewHTMLContent As String

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Message constructor
        ''' </summary>
        Public Sub New(picturesViewHTMLContent As String, treeViewHTMLContent As String)

            ' Both arguments are strings, so swapping their order compiles but puts each view's
            ' markup into the other property.
            Me.PicturesViewHTMLContent = picturesViewHTMLContent
            Me.TreeViewHTMLContent = treeViewHTMLContent

        End Sub

#End Region

    End Class

End Namespace
