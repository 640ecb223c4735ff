Imports System.IO
Imports System.Runtime.Serialization
Imports Ixleza.ERP.Entities

Public Class DeliveryTimeItemTests

    <Fact>
    Public Sub DeliveryTimeKeepsItsFieldsThroughTheDataContractSerializer()
        ' The constructor's first argument comes back as ProductID, and a DeliveryToTimeText with
        ' non-ASCII characters has to survive a DataContractSerializer write and read.
        Dim item As New DeliveryTimeItem(41, False) With {.DeliveryToTimeText = "zítra", .DeliveryToTimeHours = 24}
        Dim serializer As New DataContractSerializer(GetType(DeliveryTimeItem))

        Using ms As New MemoryStream
            serializer.WriteObject(ms, item)
            ' Rewinds the stream so ReadObject starts at the written data and not at its end.
            ms.Position = 0
            Dim back = DirectCast(serializer.ReadObject(ms), DeliveryTimeItem)
            Assert.Equal(41, back.ProductID)
            Assert.Equal("zítra", back.DeliveryToTimeText)
        End Using
    End Sub

End Class
