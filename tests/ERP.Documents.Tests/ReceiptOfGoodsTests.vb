Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP
Imports Ixleza.ERP.Documents
Imports Ixleza.ERP.Documents.DeliveryNotes.Received

Public Class ReceiptOfGoodsTests

    <Fact>
    Public Sub ReceiptAndItsLineAreMinusOneWhenTheServerCannotBeReached()
        ' Nothing listens on port 1 of this machine, so every command fails to open.
        SQLConfiguration.Configuration(DataSourceType.Primary) = New SQLConfiguration("127.0.0.1,1", "Ixleza", "erp", "heslo")
        Try
            ' Both create calls are expected to return -1, rather than throw, when the connection
            ' cannot be opened.
            Assert.Equal(-1, ReceiptOfGoods.Create(New Session(1, 1), 5, -1, DruhPrijmu.Inventura, Date.Today))
            Assert.Equal(-1, ReceiptOfGoods.CreateItem(10, 20, 30, 1, 2.0, "", 50.0, 45.0, 10.0))
        Finally
            ' The primary configuration is cleared afterwards so that other tests do not reach for
            ' this address.
            SQLConfiguration.Configuration(DataSourceType.Primary) = Nothing
        End Try
    End Sub

End Class
