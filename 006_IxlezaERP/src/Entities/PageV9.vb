' Data holder for a page attached to a menu item, with its language, author, content, meta texts
' and from/to dates.
Namespace Entities
    ''' <summary>
    ''' Object for page
    ''' </summary>
    Public Class PageV9
        Public Property ID As Integer
        Public Property LanguageID As Integer
        Public Property MenuItemID As Integer
        Public Property AuthorID As Integer
        Public Property ContentTitle As String
        Public Property Permalink As String
        Public Property HTMLContent As String
        Public Property AnotationContent As String
        Public Property MetaTitle As String
        Public Property MetaDescription As String
        Public Property CreationDate As DateTime
        Public Property FromDate As DateTime
        Public Property ToDate As DateTime

        ''' <summary>
        ''' Leaves every id at 0, every string at Nothing and every date at DateTime.MinValue.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies each argument into its property. The one type difference is permalink, which is
        ''' taken as an Integer and stored as its decimal text through CStr, so 42 becomes "42".
        ''' </summary>
        Public Sub New(id As Integer, languageID As Integer, menuItemID As Integer, authorID As Integer, contentTitle As String, permalink As Integer, htmlContent As String, anotationContent As String, metaTitle As String, metaDescription As String, creationDate As Date, fromDate As Date, toDate As Date)
            Me.ID = id
            Me.LanguageID = languageID
            Me.MenuItemID = menuItemID
            Me.AuthorID = authorID
            Me.ContentTitle = contentTitle
            Me.Permalink = CStr(permalink)
            Me.HTMLContent = htmlContent
            Me.AnotationContent = anotationContent
            Me.MetaTitle = metaTitle
            Me.MetaDescription = metaDescription
            Me.CreationDate = creationDate
            Me.FromDate = fromDate
            Me.ToDate = toDate
        End Sub

    End Class
End Namespace
