Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Transportation.PackingLabels

Public Class PackingLabelTests

    <Fact>
    Public Sub ItemsThatCannotBeLoadedAreNotJudgedPackable()
        ' Nothing listens on port 1 of this machine, so every command fails to open.
        SQLConfiguration.Configuration(DataSourceType.Primary) = New SQLConfiguration("127.0.0.1,1", "Ixleza", "erp", "heslo")
        Try
            Assert.False(PackingLabel.CanItAllBePacked(New List(Of Integer) From {1, 2}, 5))
        Finally
            SQLConfiguration.Configuration(DataSourceType.Primary) = Nothing
        End Try
    End Sub

End Class
