' Carries page metadata in which most texts are per-language SortedLists keyed by
' ElvaLia.Culture.Languages, while the two thumbnail URLs, the product category and two integers
' hold one value each. The six-argument constructor fills only Title, Description, FBTitle,
' FBDescription and both URLs. The empty constructor leaves everything to be assigned later, so a
' reader cannot assume any list exists.
Namespace Entities.Seo
    <Serializable()>
    Public Class SeoObject

#Region "Properties"

        ''' <summary>
        ''' Leaves every list and string Nothing and both integers 0, so any list must be
        ''' null-checked before it is indexed.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores each text only under the Languages._NA key, while ContentTitle,
        ''' ContentTitleTecDoc, Perex and ImgTitle stay Nothing. Each list is new, so Add cannot
        ''' meet a duplicate key.
        ''' </summary>
        Public Sub New(title As String, description As String, thumbURL As String, fbTitle As String, fbDescription As String, fbThumbURL As String)
            Me.Title = New SortedList(Of ElvaLia.Culture.Languages, String)
            ' A Nothing title is still stored, because SortedList rejects only a null key and not
            ' a null value, so Title(_NA) exists even when it is empty.
            Me.Title.Add(ElvaLia.Culture.Languages._NA, title)
            Me.Description = New SortedList(Of ElvaLia.Culture.Languages, String)
            Me.Description.Add(ElvaLia.Culture.Languages._NA, description)
            Me.FBTitle = New SortedList(Of ElvaLia.Culture.Languages, String)
            Me.FBTitle.Add(ElvaLia.Culture.Languages._NA, fbTitle)
            Me.FBDescription = New SortedList(Of ElvaLia.Culture.Languages, String)
            Me.FBDescription.Add(ElvaLia.Culture.Languages._NA, fbDescription)
            ' The URLs are single strings rather than per-language lists, so one value serves
            ' every language.
            Me.ThumbURL = thumbURL
            Me.FBThumbURL = fbThumbURL
        End Sub

        Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property ContentTitleTecDoc As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Perex As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property ThumbURL As String
        Public Property ImgTitle As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property FBTitle As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property FBDescription As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property FBThumbURL As String
        ''' <summary>
        ''' Neither constructor sets this or the two integers below, so they stay Nothing and 0
        ''' until assigned.
        ''' </summary>
        Public Property GTMProductCategory As String
        Public Property GTMDeliveryTimeHoursToDelivery As Integer
        Public Property Indexability As Integer

#End Region

    End Class
End Namespace
