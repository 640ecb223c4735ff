Imports Ixleza.ERP.Transportation

' Lines of the carriers' route files, as ImportRoutes reads them.
Public Class RouteFileTests

    ''' <summary>
    ''' In "01007CZ 110000 199999 A123", depot 007 and country CZ follow the first two characters,
    ''' then the two postcodes and the route come each after a space; the trailing CR is not kept.
    ''' </summary>
    <Fact>
    Public Sub GEISFixedWidthLine()
        Dim r = New GEIS.DeliveryRoutes_Export().GetDataFromString("01007CZ 110000 199999 A123" & vbCr)
        Assert.True(r.IsValid)
        Assert.Equal("007", r.CisloDepa)
        Assert.Equal("CZ", r.KodZeme)
        Assert.Equal("110000", r.PSC_OD)
        Assert.Equal("199999", r.PSC_DO)
        Assert.Equal("A123", r.DorucovaciTrasa)
        Assert.False(New GEIS.DeliveryRoutes_Vnitro().GetDataFromString("  007CZ").IsValid)
    End Sub

    <Fact>
    Public Sub DPDPipeLineNeedsTwelveFields()
        ' Pipe fields are trimmed; postcode-from is field 2, service code field 4, depot field 8
        ' and route field 10 of the twelve.
        Dim r = New DPD.DeliveryRoutes().GetDataFromString("CZ| 10000 |19999|101|x|x|x|1234|x| R7 |x|x")
        Assert.True(r.IsValid)
        Assert.Equal("10000", r.PSC_OD)
        Assert.Equal("101", r.Servisni_Kod)
        Assert.Equal("1234", r.Depo)
        Assert.Equal("R7", r.Trasa)
        Assert.False(New DPD.DeliveryRoutes().GetDataFromString("CZ|10000|19999").IsValid)
    End Sub

End Class
