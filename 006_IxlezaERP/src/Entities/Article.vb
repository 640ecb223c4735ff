' Plain data holder for an article: title, HTML body, meta title and description, annotation,
' dates, menu placement, author and permalink. Three constructors fill larger and larger subsets
' of the properties. Anything a constructor does not take keeps its type default and can still be
' set later through the public setters. Nothing is validated or derived, so the object holds
' exactly what the caller passes in.
Imports Ixleza.ERP.Ecommerce

Namespace Entities
    ''' <summary>
    ''' Object for the article
    ''' </summary>
    Public Class Article

        Public Property Id As Integer
        Public Property ContentTitle As String
        Public Property HTMLContent As String
        Public Property MetaTitle As String
        Public Property AnotationContent As String
        Public Property MetaDescription As String
        Public Property CreationDate As DateTime
        Public Property FromDate As DateTime
        Public Property ToDate As DateTime
        Public Property MenuType As ERP.Ecommerce.CMS.CmsMenuCategory
        Public Property MenuCategoryId As Integer
        Public Property AuthorId As Integer
        Public Property Permalink As String


        ''' <summary>
        ''' Sets only the title and body. Id, MenuCategoryId and AuthorId stay 0, every DateTime
        ''' stays DateTime.MinValue, and the other strings stay Nothing.
        ''' </summary>
        Public Sub New(contentTitle As String, htmlContent As String)
            Me.ContentTitle = contentTitle
            Me.HTMLContent = htmlContent
        End Sub

        ''' <summary>
        ''' Leaves FromDate, ToDate, MenuType and AuthorId unset. The two dates therefore read as
        ''' DateTime.MinValue, and MenuType holds the enum's zero value.
        ''' </summary>
        Public Sub New(id As Integer, contentTitle As String, htmlContent As String, metaTitle As String, anotationContent As String, metaDescription As String, creationDate As Date, menuCategoryId As Integer, permalink As String)
            Me.Id = id
            Me.ContentTitle = contentTitle
            Me.HTMLContent = htmlContent
            Me.MetaTitle = metaTitle
            Me.AnotationContent = anotationContent
            Me.MetaDescription = metaDescription
            Me.CreationDate = creationDate
            Me.MenuCategoryId = menuCategoryId
            Me.Permalink = permalink
        End Sub

        ''' <summary>
        ''' This is the only constructor that assigns every property.
        ''' </summary>
        Public Sub New(id As Integer, contentTitle As String, htmlContent As String, metaTitle As String, anotationContent As String, metaDescription As String, creationDate As Date, fromDate As Date, toDate As Date, menuType As ERP.Ecommerce.CMS.CmsMenuCategory, menuCategoryId As Integer, authorId As Integer, permalink As String)
            Me.Id = id
            Me.ContentTitle = contentTitle
            Me.HTMLContent = htmlContent
            Me.MetaTitle = metaTitle
            Me.AnotationContent = anotationContent
            Me.MetaDescription = metaDescription
            Me.CreationDate = creationDate
            Me.FromDate = fromDate
            Me.ToDate = toDate
            Me.MenuType = menuType
            Me.MenuCategoryId = menuCategoryId
            Me.AuthorId = authorId
            Me.Permalink = permalink
        End Sub
    End Class
End Namespace
