' Describes one tree page as seven integer ids and flags, plus holders for top and bottom article
' text and for meta and content titles. Each nested holder is created with its instance, so
' callers can set strings without null checks, while the integers default to 0.
Namespace Entities.Seo
    ''' <summary>
    ''' Unlike the other Seo classes, this has no Serializable attribute, so BinaryFormatter-style
    ''' serialization of it throws.
    ''' </summary>
    Public Class TecDocTreePageData
        Public Property LanguageId As Integer
        Public Property BranchId As Integer
        Public Property ManufacturerId As Integer
        Public Property ModelId As Integer
        Public Property EngineId As Integer
        Public Property SortimentId As Integer
        Public Property Inherit As Integer

        Public Property PageContentArticles As PageContentArticles = New PageContentArticles
        Public Property PageContentData As PageContentData = New PageContentData

        ''' <summary>
        ''' This is a separate instance from PageContentArticles, so editing one never changes the
        ''' other.
        ''' </summary>
        Public Property DescendantPageContentArticles As PageContentArticles = New PageContentArticles
    End Class

    Public Class PageContentArticles
        Public Property TopArticle As String
        Public Property BottomArticle As String
    End Class

    Public Class PageContentData
        Public Property MetaTitle As String
        Public Property ContentTitle As String
        Public Property MetaDescription As String
    End Class


End Namespace
