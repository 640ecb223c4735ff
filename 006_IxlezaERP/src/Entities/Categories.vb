' Holds a data-contract category tree, plus identifying fields, and builds that tree from flat
' lists in which each item names its parent by ID. The two FlatCategoriesToTree overloads link
' items through an ID dictionary, replace Items with the roots and give each node a
' tilde-separated ID path. AddItem attaches a single item under a top-level parent. The search
' methods look through FlatItems when it is set and otherwise only the top-level Items. They then
' fill in name and ID paths by walking Parent links and store them on the items, so later calls
' reuse them.
Namespace Entities
<System.Runtime.Serialization.DataContract>
Public Class Categories

    ''' <summary>
    ''' Values start at 1, so an unset field of this type, which holds 0, matches none of them.
    ''' </summary>
    Public Enum ChildrenItemsCounterAppearances
        Hidden = 1
        IconsOnly = 2
        IconsWithNumbers = 3

    End Enum

    <System.Runtime.Serialization.DataMember()>
    Public Property CrossID As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property Manufacturer As String
    <System.Runtime.Serialization.DataMember()>
    Public Property ManufacturerID As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property Family As String
    <System.Runtime.Serialization.DataMember()>
    Public Property Model As String
    <System.Runtime.Serialization.DataMember()>
    Public Property Items As List(Of CategoryItem)
    <System.Runtime.Serialization.DataMember()>
    Public Property FlatItems As List(Of CategoryItem)
    <System.Runtime.Serialization.DataMember()>
    Public Property Shortcuts As List(Of CategoryItem)

    Public Sub New()
        Items = New List(Of CategoryItem)
        Shortcuts = New List(Of CategoryItem)
    End Sub

    Public Sub New(crossID As Integer)
        Me.CrossID = crossID
        Items = New List(Of CategoryItem)
        Shortcuts = New List(Of CategoryItem)
    End Sub

    ''' <summary>
    ''' Looks for the parent only among the top-level Items, not deeper, and returns False with
    ''' nothing changed when none has ID equal to item.ParentID. On success it prefixes ancestor
    ''' names and IDs to the item's paths, so FullPathNames must already be a list. It then appends
    ''' the item to the parent and increments the parent's ChildrenCount.
    ''' </summary>
    Public Function AddItem(item As CategoryItem) As Boolean
        Dim parentItem As CategoryItem = Nothing
        For Each item2 As CategoryItem In Items
            If item2.ID = item.ParentID Then
                parentItem = item2
                Exit For
            End If
        Next
        If parentItem IsNot Nothing Then
            Dim id = item.ParentID
            ' The walk stops at the first ancestor whose ParentID is 0 or lower, which marks a root
            ' as in the tree builders. Example: with an empty path, an item under 5, whose
            ' ParentID is -1, gets ID path "5" and one name.
            While id > 0
                Dim ancestor As CategoryItem = Nothing
                For Each candidate As CategoryItem In Items
                    If candidate.ID = id Then
                        ancestor = candidate
                        Exit For
                    End If
                Next
                item.FullPathNames.Insert(0, ancestor.Name)
                ' Adds "~" only once the path is non-empty, so the nearest ancestor ends up last:
                ' parent 5 under 2 gives "5" and then "2~5". The item's own ID is not added.
                item.FullCategoryIDsPath = ancestor.ID.ToString + If(item.FullCategoryIDsPath <> "", "~" + item.FullCategoryIDsPath, item.FullCategoryIDsPath)
                id = ancestor.ParentID
            End While
            parentItem.Items.Add(item)
            parentItem.ChildrenCount += 1
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the tree in one pass and reuses the input objects themselves as nodes, so their
    ''' Items, Parent and path fields are changed. Example: (1, parent 0), (2, parent 1), (3, parent
    ''' 2) yields root 1 with paths "1", "1~2" and "1~2~3".
    ''' </summary>
    Public Function FlatCategoriesToTree(ByVal flatCategories As List(Of CategoryItem)) As List(Of CategoryItem)
        Dim rootItems As New List(Of CategoryItem)
        Dim itemsDict As New Dictionary(Of Integer, CategoryItem)
        For Each flatItem As CategoryItem In flatCategories
            Dim node As CategoryItem = Nothing
            ' The ID is already registered, either as an empty node made for an earlier child or
            ' as a repeated ID. Fields are copied onto that object so existing child links stay
            ' valid, and a repeated ID is attached to its parent a second time.
            If itemsDict.TryGetValue(flatItem.ID, node) Then
                node.ID = flatItem.ID
                node.ParentID = flatItem.ParentID
                ' The path starts as the item's own ID converted to text and gets ancestor
                ' prefixes below.
                node.FullCategoryIDsPath = flatItem.ID

                node.Name = flatItem.Name
                node.NodeExpansionTypeB2B = flatItem.NodeExpansionTypeB2B
                node.NodeExpansionTypeB2C = flatItem.NodeExpansionTypeB2C
                node.NodeExpansionCountB2B = flatItem.NodeExpansionCountB2B
                node.NodeExpansionCountB2C = flatItem.NodeExpansionCountB2C
            Else
                node = flatItem
                node.ID = flatItem.ID
                node.ParentID = flatItem.ParentID
                node.FullCategoryIDsPath = flatItem.ID

                node.Name = flatItem.Name
                node.NodeExpansionTypeB2B = flatItem.NodeExpansionTypeB2B
                node.NodeExpansionTypeB2C = flatItem.NodeExpansionTypeB2C
                node.NodeExpansionCountB2B = flatItem.NodeExpansionCountB2B
                node.NodeExpansionCountB2C = flatItem.NodeExpansionCountB2C
                itemsDict.Add(flatItem.ID, node)
            End If
            'add item to parent
            If (flatItem.ParentID <= 0) Then
                rootItems.Add(node)
                Continue For
            End If
            Dim parent As CategoryItem = Nothing
            ' The parent has not been seen yet, so an empty node is registered under its ID. When
            ' the parent's own entry arrives, it fills this object instead of creating a second
            ' one.
            If (Not itemsDict.TryGetValue(flatItem.ParentID, parent)) Then
                parent = new CategoryItem
                itemsDict.Add(flatItem.ParentID, parent)
            End If
            parent.Items.Add(node)
            parent.ChildrenCount += 1
            node.Parent = parent
            'cross category full path ids
            If (parent.FullCategoryIDsPath <> Nothing)
                node.FullCategoryIDsPath = parent.FullCategoryIDsPath.ToString + "~" + node.FullCategoryIDsPath
            End If
        Next

        Items = rootItems
        Return rootItems
    End Function

    ''' <summary>
    ''' Uses the same algorithm on tree nodes taken in ascending key order, but always creates new
    ''' CategoryItem objects. It copies ID, IDParent, Name and TecdocIDs (into TargetIDs), so the
    ''' input nodes are only read.
    ''' </summary>
    Public Function FlatCategoriesToTree(ByVal flatCategories As SortedList(Of Integer, Ixleza.ElvaLia.Catalogs.TecDOC.CustomTreeNode)) As List(Of CategoryItem)
        Dim itemsDict As New Dictionary(Of Integer, CategoryItem)
        Dim rootItems As New List(Of CategoryItem)
        For Each flatItem As Ixleza.ElvaLia.Catalogs.TecDOC.CustomTreeNode In flatCategories.Values
            Dim node As CategoryItem = Nothing
            If itemsDict.TryGetValue(flatItem.ID, node) Then
                node.ID = flatItem.ID
                node.ParentID = flatItem.IDParent
                node.FullCategoryIDsPath = flatItem.ID

                node.Name = flatItem.Name
                node.TargetIDs = flatItem.TecdocIDs
            Else
                node = New CategoryItem
                node.ID = flatItem.ID
                node.ParentID = flatItem.IDParent
                node.FullCategoryIDsPath = flatItem.ID

                node.Name = flatItem.Name
                node.TargetIDs = flatItem.TecdocIDs
                itemsDict.Add(flatItem.ID, node)
            End If

            'add item to parent
            If (flatItem.IDParent <= 0) Then
                rootItems.Add(node)
                Continue For
            End If
            Dim parent As CategoryItem = Nothing
            If (Not itemsDict.TryGetValue(flatItem.IDParent, parent)) Then
                parent = New CategoryItem
                itemsDict.Add(flatItem.IDParent, parent)
            End If
            parent.Items.Add(node)
            parent.ChildrenCount += 1
            node.Parent = parent
            'cross category full path ids
            If (parent.FullCategoryIDsPath <> Nothing)
                node.FullCategoryIDsPath = parent.FullCategoryIDsPath.ToString + "~" + node.FullCategoryIDsPath
            End If
        Next


        Items = rootItems
        Return rootItems
    End Function

    ''' <summary>
    ''' Matches names by case-insensitive substring through ToLower. An empty phrase matches every
    ''' item, and a Nothing phrase throws. Without FlatItems, only the top-level Items are searched.
    ''' </summary>
    Public Function GetNodesBySearch(searchPhrase As String) As List(Of CategoryItem)
        Dim matchingItems As New List(Of CategoryItem)
        If (FlatItems Is Nothing) Then
            For Each item As CategoryItem In Items
                If (item.Name.ToString.ToLower.Contains(searchPhrase.ToString.ToLower)) Then
                    matchingItems.Add(item)
                End If
            Next
        Else
            For Each item As CategoryItem In FlatItems
                If (item.Name.ToString.ToLower.Contains(searchPhrase.ToString.ToLower)) Then
                    matchingItems.Add(item)
                End If
            Next
        End If
        For Each item As CategoryItem In matchingItems
            ' Paths are computed once and stored on the item, so an item that already has names is
            ' skipped. The names hold ancestors only: item 7 under 3 under 1 gets the names of 1
            ' and 3 and the ID path "1~3~7".
            If (item.FullPathNames Is Nothing OrElse item.FullPathNames.Count = 0) Then
                Dim parent = item.Parent
                If item.FullPathNames Is Nothing Then item.FullPathNames = New List(Of String)
                ' The ID path is reset to the item's own ID only when a parent exists. A root
                ' keeps its old path and gets an empty names list, so it is walked again on every
                ' call.
                If parent IsNot Nothing Then item.FullCategoryIDsPath = item.ID.ToString
                While parent IsNot Nothing
                    item.FullPathNames.Insert(0, parent.Name)
                    item.FullCategoryIDsPath = parent.ID.ToString + "~" + item.FullCategoryIDsPath
                    parent = parent.Parent
                End While
            End If
        Next
        Return matchingItems
    End Function

    ''' <summary>
    ''' Works like GetNodesBySearch, but keeps only items whose HasChildren is False.
    ''' </summary>
    Public Function GetEndNodesBySearch(searchPhrase As String) As List(Of CategoryItem)
        Dim matchingItems As New List(Of CategoryItem)
        If (FlatItems Is Nothing) Then
            For Each item As CategoryItem In Items
                If (Not item.HasChildren AndAlso item.Name.ToString.ToLower.Contains(searchPhrase.ToString.ToLower)) Then
                    matchingItems.Add(item)
                End If
            Next
        Else
            For Each item As CategoryItem In FlatItems
                If (Not item.HasChildren AndAlso item.Name.ToString.ToLower.Contains(searchPhrase.ToString.ToLower)) Then
                    matchingItems.Add(item)
                End If
            Next
        End If
        'first set full category names path
        For Each item As CategoryItem In matchingItems
            If (item.FullPathNames Is Nothing OrElse item.FullPathNames.Count = 0) Then
                Dim parent = item.Parent
                If item.FullPathNames Is Nothing Then item.FullPathNames = New List(Of String)
                If parent IsNot Nothing Then item.FullCategoryIDsPath = item.ID.ToString
                While parent IsNot Nothing
                    item.FullPathNames.Insert(0, parent.Name)
                    item.FullCategoryIDsPath = parent.ID.ToString + "~" + item.FullCategoryIDsPath
                    parent = parent.Parent
                End While
            End If
        Next
        Return matchingItems
    End Function

    ''' <summary>
    ''' Scans FlatItems linearly and returns the first item with this ID, or Nothing. FlatItems must
    ''' have been assigned first, since neither constructor sets it.
    ''' </summary>
    Public Function GetNodeByKey(id As Integer) As CategoryItem
        For Each item As CategoryItem In FlatItems
            If (item.ID = id) Then
                Return item
            End If
        Next
        Return Nothing
    End Function


End Class
End Namespace
