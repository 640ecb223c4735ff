Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles

Public Class NavigationTreeTests
    Private Shared Function Tree() As NavigationTree
        Dim t As New NavigationTree(New NavigationTreeBase.Params("default", Languages.de, Nothing))
        ' Tuples are (ID, parent ID, name) and -1 marks a root; 1 and 3 have children, so 2, 4 and
        ' 5 are the leaves.
        For Each n In {(1, -1, "Brake System"), (2, 1, "Brake Pads, Disc"), (3, 1, "Brake Disc"), (5, 3, "Disc Screws"), (4, -1, "Filtre à huile")}
            ' Each node gets one assembly ID, ten times its own ID.
            t.TryAdd(n.Item1, New NavigationTreeNode(t, n.Item1, n.Item2, n.Item3, New List(Of Integer) From {n.Item1 * 10}))
        Next
        Return t
    End Function

    <Fact>
    Public Sub SearchFindsLeavesHoldingEveryWord()
        Dim t = Tree()
        ' Only node 2 has both words in its name; "pad" matches part of "Pads".
        Assert.Equal({2}, t.Search("brake pad").Select(Function(n) n.ID))
        ' Nodes that are parents of others are never results.
        Assert.Equal({2, 5}, t.Search("disc").Select(Function(n) n.ID).OrderBy(Function(i) i))
        ' Accents are split off the name before comparing, so a plain letter finds an accented one.
        Assert.Equal({4}, t.Search("filtre a").Select(Function(n) n.ID))
        ' No leaf holds both "brake" and "oil", so the result is empty.
        Assert.Empty(t.Search("brake oil"))
    End Sub

    <Fact>
    Public Sub RootsParentsAndAssemblyIDsFollowTheParentLinks()
        Dim t = Tree()
        Assert.Equal({1, 4}, t.Root.Select(Function(n) n.ID).OrderBy(Function(i) i))
        Assert.Equal(3, t(5).Parent.ID)
        Assert.Null(t(1).Parent)
        ' With True, the IDs of all descendants count as well: node 1 (10), its children 2 and 3
        ' (20, 30) and grandchild 5 (50).
        Assert.Equal({10, 20, 30, 50}, t(1).AssemblyIDs(True).OrderBy(Function(i) i))
    End Sub
End Class
