' Carries an image's content type and bytes, set through the two-argument constructor, along with
' a list of numbered image kinds.
Namespace Entities
Public Class Image

#Region "Properties"

    ''' <summary>Content type of file.</summary>
    Public Property ContentType As String

    ''' <summary>Content of file.</summary>
    Public Property Content As Byte()

#End Region

#Region "Constructors"

    Public Sub New(contentType As String, content As Byte())
        Me.ContentType = contentType
        Me.Content = content
    End Sub

#End Region

#Region "Inner types"

    ''' <summary>
    ''' Numbered 1 to 10 with no zero member, so the default value 0 of an ImageTypes variable names
    ''' no kind.
    ''' </summary>
    Public Enum ImageTypes As Integer
        Slideshow = 1
        SelectedCategories = 2
        Product = 3
        ProductImageID = 4
        UniversalPartsCategory = 5
        TecDocConstructionGroup = 6
        TextAction = 7
        ArticleContent = 8
        BlogArticleThumbnail = 9
        FeedProductImage = 10
    End Enum

#End Region

End Class
End Namespace
