Imports System.IO
Imports System.Runtime.Serialization
Imports Ixleza.ERP.Entities

Public Class VehicleItemTests

    <Fact>
    Public Sub LaximoVehicleKeepsItsFieldsThroughTheDataContractSerializer()
        ' The whole Vehicles container, with its source and item list, is serialized, not the
        ' single item alone.
        Dim vehicles As New Laximo.Vehicles(Laximo.Vehicles.Sources.VIN)
        vehicles.Items.Add(New Laximo.VehicleItem(7, "Skoda", "Octavia", "EU", "1.6 TDI", "CLHA", "123456", "2015", "black", "MQ200", "white", "SK1508", "ssd-1"))
        Dim serializer As New DataContractSerializer(GetType(Laximo.Vehicles))

        Using ms As New MemoryStream
            serializer.WriteObject(ms, vehicles)
            ms.Position = 0
            ' Single() also fails the test unless exactly one item comes back.
            Dim back = DirectCast(serializer.ReadObject(ms), Laximo.Vehicles).Items.Single()
            Assert.Equal(7, back.ID)
            Assert.Equal("Octavia", back.Model)
            ' The SSD text, passed last to VehicleItem, must survive the round trip unchanged.
            Assert.Equal("ssd-1", back.SSD)
        End Using
    End Sub

End Class
