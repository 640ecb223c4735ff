Imports Ixleza.ERP.Entities

''' <summary>
''' Distributive stock amounts kept in OtherStocks and added to per product.
''' </summary>
Public Class StockStateByProductIDsTests

    <Fact>
    Public Sub DistributiveAmountIsAddedOnlyToItsOwnProductAndSupplier()
        Dim dist As New StockDispositionByProductIDs(9, True)
        dist.Items.Add(New StockDispositionByProductIDItem(1, 5, 2, 4))
        dist.Items.Add(New StockDispositionByProductIDItem(1, 6, 2, 1))
        Dim state As New StockStateByProductIDs
        state.OtherStocks.Add(dist)

        state.AddDistributiveStockAmount(3, 2, 5, 2)
        state.AddDistributiveStockAmount(2, 1, 5, 2)

        ' For 2, the first call's 3 is the only amount. For 1, the items' 4 + 1 plus the second
        ' call's 2 gives 7.
        Assert.Equal(3, state.GetDistributiveStocksTotalAmount(2))
        Assert.Equal(7, state.GetDistributiveStocksTotalAmount(1))
    End Sub

End Class
