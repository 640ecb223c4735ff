' Holds catalogue articles in Articles, a list of ArticleItem records. From this list it can
' derive a per-article projection of generic-article ID, name and brand, or a subset restricted to
' chosen generic IDs. ArticleItem carries identity, code, brand, number-type and optional
' image-map data for data-contract serialization. CodeBrandPairs is a separate list of code and
' brand-ID pairs that starts empty.
Imports System.Runtime.Serialization

Namespace Entities.TecDoc

    ''' <summary>
    ''' Pairs a generic-article ID with the name and brand of the article it came from. The
    ''' GenericArticles property fills ID from ArticleItem.GenericID, not from ArticleItem.ID.
    ''' </summary>
    Public Class GenericArticleItem

        Public Property ID As Long
        Public Property Name As String
        Public Property BrandName As String
        Public Property BrandID As Long

        Public Sub New(id As Long, name As String, brandName As String, brandID As Long)
            Me.ID = id
            Me.Name = name
            Me.BrandName = brandName
            Me.BrandID = brandID
        End Sub

    End Class

    Public Class Articles

        Public Property Items As List(Of ArticleItem)

        ''' <summary>
        ''' Built anew on every read, with one entry per article in Items order. Articles sharing a
        ''' GenericID are not merged, so two articles with GenericID 12 give two entries.
        ''' </summary>
        Public ReadOnly Property GenericArticles As GenericArticles
            Get
                Dim result As New GenericArticles
                For Each item In Me.Items
                    result.Items.Add(New GenericArticleItem(item.GenericID, item.Name, item.BrandName, item.BrandID))
                Next item
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Keeps each article whose GenericID appears in genericArticles, in original order. The
        ''' result holds the same ArticleItem instances, so changes to them show in both lists.
        ''' Exists scans the filter list once per article. An empty filter list returns an empty
        ''' Articles, and a Nothing list throws as soon as Items has an article.
        ''' </summary>
        Public Function GetFiltratedArticlesByGenericArticleIDs(genericArticles As List(Of Long)) As Articles
            Dim result As New Articles
            For Each item In Me.Items
                If genericArticles.Exists(Function(x) x = item.GenericID) Then result.Items.Add(item)
            Next item
            Return result
        End Function

        Public Sub New()
            Me.Items = New List(Of ArticleItem)
        End Sub

    End Class

    ''' <summary>
    ''' With data-contract serialization only the DataMember properties are written. Constructors
    ''' are not run when an object is read back, which is why none of them needs to be
    ''' parameterless.
    ''' </summary>
    <DataContract()>
    Public Class ArticleItem

        <DataMember()>
        Public Property CrossSettings As CrossSettings

        <DataMember()>
        Public Property ID As Long

        <DataMember()>
        Public Property GroupID As Integer

        <DataMember()>
        Public Property LinkID As Long

        <DataMember()>
        Public Property StateID As Long

        <DataMember()>
        Public Property GenericID As Long

        <DataMember()>
        Public Property Code As String

        <DataMember()>
        Public Property CodePair As String

        <DataMember()>
        Public Property Name As String

        <DataMember()>
        Public Property BrandName As String

        <DataMember()>
        Public Property BrandID As Long

        <DataMember()>
        Public Property SortNumber As Integer

        <DataMember()>
        Public Property OENumber As String

        <DataMember()>
        Public Property NumberType As NumberTypes

        ''' <summary>
        ''' An unset NumberType reads as Article (0), because the backing value starts at zero. _NA
        ''' (-1) is only held when assigned explicitly.
        ''' </summary>
        Public Enum NumberTypes
            _NA = -1
            Article = 0
            OE = 1
            Trade = 2
            Comparable = 3
            Replacement = 4
            Replaced = 5
            EAN = 6
        End Enum

        <DataMember()>
        Public Property ImageMap As ArticleItemImageMap

        <DataMember()>
        Public Property EngineCodes As String

        ''' <summary>
        ''' Copies only ID, GenericID, Code, CodePair, Name, BrandName and BrandID. GroupID, LinkID,
        ''' StateID, SortNumber, OENumber, ImageMap, CrossSettings and EngineCodes keep their
        ''' defaults (0 or Nothing), and NumberType reads as Article.
        ''' </summary>
        Public Sub New(item As ArticleItem)
            Me.ID = item.ID
            Me.GenericID = item.GenericID
            Me.Code = item.Code
            Me.CodePair = item.CodePair
            Me.Name = item.Name
            Me.BrandName = item.BrandName
            Me.BrandID = item.BrandID
        End Sub

        Public Sub New(id As Long)
            Me.ID = id
        End Sub

        Public Sub New(id As Long, linkID As Long)
            Me.ID = id
            Me.LinkID = linkID
        End Sub

        Public Sub New(id As Long, genericID As Long, code As String, codePair As String, name As String, brandName As String, brandID As Long)
            Me.ID = id
            Me.GenericID = genericID
            Me.Code = code
            Me.CodePair = codePair
            Me.Name = name
            Me.BrandName = brandName
            Me.BrandID = brandID
        End Sub

        Public Sub New(id As Long, genericID As Long, code As String, codePair As String, name As String, brandName As String, brandID As Long, numberType As NumberTypes)
            Me.ID = id
            Me.GenericID = genericID
            Me.Code = code
            Me.CodePair = codePair
            Me.Name = name
            Me.BrandName = brandName
            Me.BrandID = brandID
            Me.NumberType = numberType
        End Sub

        ''' <summary>
        ''' This is the only overload that sets LinkID, StateID and SortNumber together with the
        ''' descriptive fields; NumberType is left at Article.
        ''' </summary>
        Public Sub New(id As Long, linkID As Long, stateID As Long, genericID As Long, code As String, codePair As String, name As String, brandName As String, brandID As Long, sortNumber As Integer)
            Me.ID = id
            Me.LinkID = linkID
            Me.StateID = stateID
            Me.GenericID = genericID
            Me.Code = code
            Me.CodePair = codePair
            Me.Name = name
            Me.BrandName = brandName
            Me.BrandID = brandID
            Me.SortNumber = sortNumber
        End Sub

    End Class

    <DataContract>
    Public Class ArticleItemImageMap

        <DataMember()>
        Public Property CoordX1 As Integer

        <DataMember()>
        Public Property CoordX2 As Integer

        <DataMember()>
        Public Property CoordY1 As Integer

        <DataMember()>
        Public Property CoordY2 As Integer

        ''' <summary>
        ''' Parameters come as both X values first, then both Y values, not point by point. Callers
        ''' must pass X1, X2, Y1, Y2 in that order.
        ''' </summary>
        Public Sub New(coordX1 As Integer, coordX2 As Integer, coordY1 As Integer, coordY2 As Integer)
            Me.CoordX1 = coordX1
            Me.CoordX2 = coordX2
            Me.CoordY1 = coordY1
            Me.CoordY2 = coordY2
        End Sub

    End Class

    Public Class CodeBrandPairs

        Public Property Items As List(Of CodeBrandPairItem)

        ''' <summary>
        ''' Starts with an empty list so callers can add pairs straight away.
        ''' </summary>
        Public Sub New()
            Me.Items = New List(Of CodeBrandPairItem)
        End Sub

    End Class

    Public Class CodeBrandPairItem

        Public Property Code As String

        Public Property BrandID As Long

        Public Sub New(code As String, brandID As Long)
            Me.Code = code
            Me.BrandID = brandID
        End Sub

    End Class

End Namespace
