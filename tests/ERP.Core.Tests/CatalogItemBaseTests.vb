Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config

Public Class CatalogItemBaseTests

    <Fact>
    Public Sub ANonGoodsDepositKeepsItsTypeInTheApiItem()
        ' Marks the configuration repository as loaded for this test; the Finally puts back False
        ' so later tests start unloaded.
        ConfigurationRepository.Loaded = True
        Try
            Dim item As New CatalogItem()
            Dim product As New CatalogItemProduct(5)
            product.Deposits.Add(New CatalogItemDeposit(1, 2, "OBAL", "", CatalogItemDepositType.NonGoods, 1, "Obal"))
            item.Products.Add(1, product)

            ' ToAPI has to carry CatalogItemDepositType.NonGoods over as the API's
            ' DepositTypes.NonGoods and not turn it into another deposit type.
            Assert.Equal(Ixleza.Core.API.Catalogs.DepositTypes.NonGoods, item.ToAPI().Deposits.Single().Type)
        Finally
            ConfigurationRepository.Loaded = False
        End Try
    End Sub

End Class
