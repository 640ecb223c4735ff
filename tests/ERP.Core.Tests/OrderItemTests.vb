Imports System.IO
Imports System.Runtime.Serialization
Imports Ixleza.ERP.Entities

Public Class OrderItemTests

    <Fact>
    Public Sub CsvUnitPriceColumnHoldsThePricePerPiece()
        Dim order As New OrderItem With {.Number = "OBJ-7", .IssueDate = New Date(2026, 3, 1)}
        order.Products = New List(Of OrderProduct) From {
            New OrderProduct(1, 40, 41, "OF-1", "P-1", "Filtr", "Bosch", 3, 50, 150, 181.5, 21, 0, OrderProduct.States.Completed)}

        ' The first line of the CSV comes before the product, so index 1 is the product's row.
        Dim row = order.GetCSVFormat().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)(1)

        ' The line total is 150 = 3 × 50, so the last column must be 50, the price per piece, not
        ' 150.
        Assert.EndsWith(";Filtr;3;50", row)
    End Sub

    <Fact>
    Public Sub OrderProductTravelsThroughTheDataContractSerializer()
        Dim product As New OrderProduct(1, 40, 41, "OF-1", "P-1", "Filtr", "Bosch", 3, 50, 150, 181.5, 21, 0, OrderProduct.States.Completed)
        ' The product is written to a MemoryStream and read back. Position is reset to 0 so that
        ' ReadObject starts at the beginning of what was written.
        Dim serializer As New DataContractSerializer(GetType(OrderProduct))

        Using ms As New MemoryStream
            serializer.WriteObject(ms, product)
            ms.Position = 0
            Dim back = DirectCast(serializer.ReadObject(ms), OrderProduct)
            Assert.Equal("OF-1", back.GroupCode)
            ' 181.5 is 150 plus 21 % VAT. Rounding it gives 182 whether halves go up or to even,
            ' since 182 is even.
            Assert.Equal(182, back.PriceWithVATRounded)
        End Using
    End Sub

End Class
