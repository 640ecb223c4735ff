' Holds TecDoc article filters as a serializable tree: generic article items, their attributes,
' and each attribute's values. A Filters object is either built empty or parsed from a query
' string, which is split with NxSplit. During parsing, repeated generic IDs, attribute IDs and
' values are merged, so the parsed tree holds each of them once. Read-only properties flatten the
' items into article ID and generic ID lists, and one of them takes item selection into account.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Ixleza.ElvaLia

Namespace Entities.TecDoc

<DataContract>
Public Class Filters

    <DataMember>
    Public Property Items As List(Of FilterItem)

    ''' <summary>
    ''' Concatenates every item's ArticleIDs in list order and keeps duplicates that appear under
    ''' different items.
    ''' </summary>
    Public ReadOnly Property AllArticleIDs As List(Of FilterItemArticleID)
        Get
            Dim lstIDs = New List(Of FilterItemArticleID)
            For Each oItem In Items
                lstIDs.AddRange(oItem.ArticleIDs)
            Next
            Return lstIDs
        End Get
    End Property

    ''' <summary>
    ''' Adds one entry per item, so the result's length equals Items.Count and its order matches
    ''' Items.
    ''' </summary>
    Public ReadOnly Property AllGenericArticleIDs As List(Of Long)
        Get
            Dim genericArticleIDs = New List(Of Long)
            For Each oItem In Items
                genericArticleIDs.Add(oItem.GenericArticleID)
            Next
            Return genericArticleIDs
        End Get
    End Property

    Public ReadOnly Property AllSelectedArticleIDs As List(Of FilterItemArticleID)
        Get
            'Returns all articles if no items are selected
            'Returns only the selected articles
            Dim lstIDs = New List(Of FilterItemArticleID)
            For Each oItem In Items
                ' If item A is selected and B is not, only A's IDs are returned. If neither is
                ' selected, the Exists check is True for both, and the IDs of A and B are
                ' returned.
                If oItem.IsSelected Or Not Items.Exists(Function(x) x.IsSelected) Then
                    lstIDs.AddRange(oItem.ArticleIDs)
                End If
            Next
            Return lstIDs
        End Get
    End Property

    Public ReadOnly Property AreEmpty As Boolean
        Get
            ' AreEmpty is the only member here that checks Items for Nothing. DataContract
            ' deserialization does not run constructors, so Items can be Nothing when the data
            ' omits it.
            Return (Items Is Nothing) OrElse (Items.Count = 0)
        End Get
    End Property

    Public Sub New()
        Items = New List(Of FilterItem)
    End Sub

    ''' <summary>
    ''' Elements are separated by "~", and each has the form
    ''' "genericID|attributeID;type|value;value". For example, "100|5;1|A;B~200|-1;0|x" yields item
    ''' 100 with Alphanumeric attribute 5 and selected values A and B, plus item 200 with no
    ''' attributes. Every element needs three "|" parts, and its middle part needs two ";" parts, or
    ''' the array indexing throws.
    ''' </summary>
    Public Sub New(filtersQuery As String)
        Items = New List(Of FilterItem)
        If Not String.IsNullOrWhiteSpace(filtersQuery) Then
            Dim arrFilters = filtersQuery.NxSplit("~")
            Dim filterGenerArticleID As Long
            Dim filterAttributeID As Long
            Dim filterAttributeType As FilterItemAttribute.Types
            Dim filterAttributeValues As String()
            Dim arrFilterAttributes As String()
            For Each filterElement In arrFilters
                Dim arrFilterElement = filterElement.NxSplit("|")
                arrFilterAttributes = arrFilterElement(1).NxSplit(";")
                filterAttributeValues = arrFilterElement(2).NxSplit(";")
                filterGenerArticleID = Convert.ToInt64(arrFilterElement(0).ToString())
                filterAttributeID = Convert.ToInt64(arrFilterAttributes(0).ToString())
                filterAttributeType = CType(Convert.ToInt32(arrFilterAttributes(1).ToString()), FilterItemAttribute.Types)
                AddGenericArticleID(filterGenerArticleID)
                ' An attribute ID of -1 marks an element that only registers the generic article,
                ' and its values are ignored.
                If filterAttributeID <> -1 Then
                    ' This must follow AddGenericArticleID, because AddAttributeID finds the item
                    ' by its ID and dereferences it. Likewise, the values go in after the
                    ' attribute they belong to.
                    AddAttributeID(filterGenerArticleID, filterAttributeID, filterAttributeType)
                    AddAttributeValues(filterGenerArticleID, filterAttributeID, filterAttributeValues.ToList())
                End If
            Next
        End If
    End Sub


    Public Sub Add(item As FilterItem)
        ' Contains uses default equality, and FilterItem declares no Equals override. Two separate
        ' objects with the same GenericArticleID are therefore both added.
        If Not Items.Contains(item) Then
            Items.Add(item)
        End If
    End Sub

    Private Sub AddGenericArticleID(genericArticleID As Long)
        If Not Items.Exists(Function(x) x.GenericArticleID = genericArticleID) Then
            ' The one-argument constructor marks the new item as selected.
            Items.Add(New FilterItem(genericArticleID))
        End If
    End Sub

    Private Sub AddGenericArticleKey(genericArticleKey As Long)
        If Not Items.Exists(Function(x) x.GenericArticleKey = genericArticleKey) Then
            Items.Add(New FilterItem(genericArticleKey))
        End If
    End Sub

    Private Sub AddAttributeID(genericArticleID As Long, attributeID As Long, type As FilterItemAttribute.Types)
        If Not Items.Find(Function(x) x.GenericArticleID = genericArticleID).Items.Exists(Function(x) x.ID = attributeID) Then
            Items.Find(Function(x) x.GenericArticleID = genericArticleID).Items.Add(New FilterItemAttribute(attributeID, type))
        End If
    End Sub

    Private Sub AddAttributeValues(genericArticleID As Long, attributeID As Long, values As List(Of String))
        For Each value In values
            ' Each value from the query is added as selected, and a value string already present
            ' under that attribute is skipped.
            If Not Items.Find(Function(x) x.GenericArticleID = genericArticleID).Items.Find(Function(x) x.ID = attributeID).Values.Exists(Function(x) x.Value = value) Then
                Items.Find(Function(x) x.GenericArticleID = genericArticleID).Items.Find(Function(x) x.ID = attributeID).Values.Add(New FilterItemAttributeValue(value, True))
            End If
        Next
    End Sub

End Class

<DataContract>
Public Class FilterItem

    <DataMember>
    Public Property GenericArticleID As Long

    <DataMember>
    Public Property GenericArticleKey As String

    <DataMember>
    Public Property GenericArticleName As String

    <DataMember>
    Public Property IsSelected As Boolean

    <DataMember>
    Public Property ArticleIDs As List(Of FilterItemArticleID)

    <DataMember>
    Public Property Items As List(Of FilterItemAttribute)

    Public ReadOnly Property HasSelectedValues As Boolean
        Get
            ' This is True when any attribute has at least one selected value.
            Return Items.Exists(Function(x) x.HasSelectedValues)
        End Get
    End Property

    Public Sub New(genericArticleID As Long)
        Me.GenericArticleID = genericArticleID
        ' Items parsed from a query start out selected, so AllSelectedArticleIDs returns their
        ' IDs.
        IsSelected = True
        ArticleIDs = New List(Of FilterItemArticleID)
        Items = New List(Of FilterItemAttribute)
    End Sub

    Public Sub New(genericArticleID As Long, genericArticleName As String, isSelected As Boolean)
        Me.GenericArticleID = genericArticleID
        Me.GenericArticleName = genericArticleName
        Me.IsSelected = isSelected
        ArticleIDs = New List(Of FilterItemArticleID)
        Items = New List(Of FilterItemAttribute)
    End Sub

End Class

<DataContract>
Public Class FilterItemArticleID

    <DataMember>
    Public Property ID As Long

    <DataMember>
    Public Property LinkID As Long

    Public Sub New(id As Long, linkID As Long)
        Me.ID = id
        Me.LinkID = linkID
    End Sub

End Class

<DataContract>
Public Class FilterItemAttribute

    ''' <summary>
    ''' The integer in the query's type slot is cast straight to this enum: 0 is Numeric, 1 is
    ''' Alphanumeric and 2 is Key.
    ''' </summary>
    Public Enum Types
        [Numeric] = 0
        Alphanumeric = 1
        Key = 2
    End Enum

    <DataMember>
    Public Property ID As Long

    <DataMember>
    Public Property Name As String

    <DataMember>
    Public Property Shortcut As String

    <DataMember>
    Public Property Unit As String

    <DataMember>
    Public Property Type As Types

    Public ReadOnly Property HasOptions As Boolean
        Get
            ' This is True only with two or more values, since a single value offers no choice.
            Return Values.Count > 1
        End Get
    End Property

    Public ReadOnly Property HasSelectedValues As Boolean
        Get
            Return Values.Exists(Function(x) x.IsSelected)
        End Get
    End Property

    <DataMember>
    Public Property Values As List(Of FilterItemAttributeValue)

    Public Sub New(id As Long, type As Types)
        Me.ID = id
        Me.Type = type
        Values = New List(Of FilterItemAttributeValue)
    End Sub

    Public Sub New(id As Long, name As String, shortcut As String, unit As String, type As Types)
        Me.ID = id
        Me.Name = name
        Me.Shortcut = shortcut
        Me.Unit = unit
        Me.Type = type
        Values = New List(Of FilterItemAttributeValue)
    End Sub

End Class

<DataContract>
Public Class FilterItemAttributeValue

    <DataMember>
    Public Property Name As String

    <DataMember>
    Public Property Value As String

    <DataMember>
    Public Property IsSelected As Boolean

    ''' <summary>
    ''' IsSelected stays False with this constructor.
    ''' </summary>
    Public Sub New(value As String)
        Me.Value = value
    End Sub

    Public Sub New(value As String, isSelected As Boolean)
        Me.Value = value
        Me.IsSelected = isSelected
    End Sub

    Public Sub New(name As String, value As String, isSelected As Boolean)
        Me.Name = name
        Me.Value = value
        Me.IsSelected = isSelected
    End Sub

End Class

End Namespace
