Imports Ixleza.ERP.Entities

Public Class CatalogResultTests

    <Fact>
    Public Sub OnStockFilterDropsAnItemWithoutStockState()
        ' An item built without any stock state must be dropped when Filter runs with both
        ' arguments True.
        Dim cr As New CatalogResult
        cr.Items.Add(New CatalogItem(1, "OF-1", 1))

        cr.Filter(True, True)

        Assert.Empty(cr.Items)
    End Sub

    <Fact>
    Public Sub SearchedTecDocCodeGoesFirstBesideItemsWithoutCodePair()
        Dim cr As New CatalogResult
        cr.Items.Add(New CatalogItem(1, "X-1", 1) With {.TecDocItem = New CatalogTecDocItem})
        cr.Items.Add(New CatalogItem(2, "X-2", 1) With {.TecDocItem = New CatalogTecDocItem With {.CodePair = "OC90"}})

        ' The searched code "OC 90" has to match CodePair "OC90" despite the space, so item 2
        ' comes first; item 1 has no CodePair but must stay in the result, after it.
        cr.Sort(CatalogResult.Sorting._NA, False, "OC 90", False, False, False)

        Assert.Equal({2, 1}, cr.Items.Select(Function(x) x.GroupID))
    End Sub

End Class
