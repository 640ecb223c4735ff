' Represents one node of the category tree in the service contract, with counts, flags, path data
' and nested child Items of the same type. The copy constructor converts an Entities.CategoryItem
' recursively, so a whole subtree is rebuilt as WS objects in one call.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="CategoryItem")>
    Public Class CategoryItem
        <System.Runtime.Serialization.DataMember>
        Public Property ID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property Key As String
        <System.Runtime.Serialization.DataMember>
        Public Property Name As String
        <System.Runtime.Serialization.DataMember>
        Public Property ChildrenCount As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property ItemsCount As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property HasImage As Boolean
        <System.Runtime.Serialization.DataMember>
        Public Property HasChildren As Boolean
        <System.Runtime.Serialization.DataMember>
        Public Property FullCategoryIDsPath As String
        <System.Runtime.Serialization.DataMember>
        Public Property TargetIDs As List(Of Integer)
        <System.Runtime.Serialization.DataMember>
        Public Property SSD As String
        <System.Runtime.Serialization.DataMember>
        Public Property ParentID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property FullPathNames As List(Of String)
        <System.Runtime.Serialization.DataMember>
        Public Property Items() As List(Of CategoryItem)

        ''' <summary>
        ''' A new item has empty TargetIDs, FullPathNames and Items lists rather than Nothing.
        ''' </summary>
        Sub New()
            Me.TargetIDs = New List(Of Integer)
            Me.FullPathNames = New List(Of String)
            Me.Items = New List(Of CategoryItem)
        End Sub

        Sub New(categoryItem As Entities.CategoryItem)
            Me.TargetIDs = New List(Of Integer)
            Me.FullPathNames = New List(Of String)
            Me.Items = New List(Of CategoryItem)
            ' With Nothing as the source, the item keeps its defaults: zero numbers, False flags,
            ' Nothing strings and empty lists.
            If categoryItem IsNot Nothing Then
                Me.ID = categoryItem.ID
                Me.Key = categoryItem.Key
                Me.Name = categoryItem.Name
                Me.ChildrenCount = categoryItem.ChildrenCount
                Me.ItemsCount = categoryItem.ItemsCount
                Me.HasImage = categoryItem.HasImage
                Me.HasChildren = categoryItem.HasChildren
                Me.FullCategoryIDsPath = categoryItem.FullCategoryIDsPath
                ' TargetIDs and FullPathNames take the source's list instances, so changes made
                ' through either object show in both. A Nothing source list replaces the empty
                ' one.
                Me.TargetIDs = categoryItem.TargetIDs
                Me.SSD = categoryItem.SSD
                Me.ParentID = categoryItem.ParentID
                Me.FullPathNames = categoryItem.FullPathNames
                ' Each child goes through this same constructor, recursing down to the leaves; the
                ' source Items list itself must not be Nothing.
                Me.Items = categoryItem.Items.Select(Function(x) New CategoryItem(x)).ToList
            End If
        End Sub

    End Class
End Namespace
