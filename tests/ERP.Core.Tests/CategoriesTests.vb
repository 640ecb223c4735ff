Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ERP.Entities

Public Class CategoriesTests

    <Fact>
    Public Sub AChildListedBeforeItsParentIsBuiltIntoTheTree()
        ' The child comes first in the input list, so the tree must be built without needing each
        ' parent before its children.
        Dim child As New CategoryItem(2, "Filtry oleje", 0) With {.ParentID = 1}
        Dim root As New CategoryItem(1, "Filtry", 0) With {.ParentID = 0}

        ' Only the item with ParentID 0 comes back as a root, and it holds the very same child
        ' instance.
        Dim roots = New Categories().FlatCategoriesToTree(New List(Of CategoryItem) From {child, root})

        Assert.Equal({1}, roots.Select(Function(x) x.ID))
        Assert.Same(child, roots(0).Items.Single())
    End Sub

    <Fact>
    Public Sub ACatalogueTreeNodeListedBeforeItsParentIsBuiltIntoTheTree()
        ' Here the parent is given as a node reference; the SortedList is ordered by key, 2 before
        ' 5, so the child again comes before its parent.
        Dim engine As New CustomTreeNode(Nothing, Nothing, 5, "Motor")
        Dim filters As New CustomTreeNode(Nothing, engine, 2, "Filtry")

        Dim roots = New Categories().FlatCategoriesToTree(New SortedList(Of Integer, CustomTreeNode) From {{2, filters}, {5, engine}})

        Assert.Equal({5}, roots.Select(Function(x) x.ID))
        Assert.Equal(2, roots(0).Items.Single().ID)
    End Sub

    <Fact>
    Public Sub SearchedNodesKeepEachAncestorOnceInTheirIDPath()
        ' Three levels, 1 above 2 above 3; both searches must give the path "1~2~3", the IDs
        ' joined by "~" with each ancestor listed once.
        Dim flat As New List(Of CategoryItem) From {
            New CategoryItem(1, "Motor", 0) With {.ParentID = 0},
            New CategoryItem(2, "Filtry", 0) With {.ParentID = 1},
            New CategoryItem(3, "Olejove filtry", 0) With {.ParentID = 2}}
        Dim cats As New Categories
        cats.FlatCategoriesToTree(flat)
        ' FlatItems is assigned separately after the tree is built.
        cats.FlatItems = flat

        Assert.Equal("1~2~3", cats.GetNodesBySearch("olejove").Single().FullCategoryIDsPath)
        ' GetEndNodesBySearch must still return the same ID path after the found node's
        ' FullPathNames has been cleared.
        flat(2).FullPathNames.Clear()
        Assert.Equal("1~2~3", cats.GetEndNodesBySearch("olejove").Single().FullCategoryIDsPath)
    End Sub

    <Fact>
    Public Sub AnItemAddedUnderARootWithParentZeroGetsTheRootInItsPath()
        ' AddItem puts the child under a root already in Items; the child's paths then hold only
        ' that root, "1" and "Filtry".
        Dim cats As New Categories
        cats.Items.Add(New CategoryItem(1, "Filtry", 0) With {.ParentID = 0})
        Dim child As New CategoryItem(2, "Filtry oleje", 0) With {.ParentID = 1}

        Assert.True(cats.AddItem(child))
        Assert.Equal("1", child.FullCategoryIDsPath)
        Assert.Equal({"Filtry"}, child.FullPathNames)
    End Sub

End Class
