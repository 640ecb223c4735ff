Imports Core.UI.Controls

Public Class SearchConfigurationTests
    ''' <summary>The stored search defaults and column states come back from their XML as they went in.</summary>
    <Fact>
    Public Sub SearchConfigurationSurvivesItsXml()
        Dim saved As New IFormMainBarSearchConfiguration With {
            .DefaultSearchOptions = SearchOptions.Contains,
            .DefaultDateRangePeriod = Enums.StartDateRanges.LastMonth}
        saved.ActiveTextSearchColumns.AddRange({"dCislo", "pNazev"})
        saved.InActiveTextSearchColumns.Add("pPoznamka")
        saved.ActiveDateSearchColumns.Add("dDatumVystaveni")
        saved.InActiveDateSearchColumns.Add("dDatumSplatnosti")

        Dim loaded As New IFormMainBarSearchConfiguration With {.XML = saved.XML}

        Assert.Equal(SearchOptions.Contains, loaded.DefaultSearchOptions)
        Assert.Equal(Enums.StartDateRanges.LastMonth, loaded.DefaultDateRangePeriod)
        Assert.Equal({"dCislo", "pNazev"}, loaded.ActiveTextSearchColumns)
        Assert.Equal({"pPoznamka"}, loaded.InActiveTextSearchColumns)
        Assert.Equal({"dDatumVystaveni"}, loaded.ActiveDateSearchColumns)
        Assert.Equal({"dDatumSplatnosti"}, loaded.InActiveDateSearchColumns)
    End Sub

    ''' <summary>A column named as both active and inactive is stored once, as inactive.</summary>
    <Fact>
    Public Sub ColumnInBothListsIsStoredInactive()
        Dim saved As New IFormMainBarSearchConfiguration
        saved.ActiveTextSearchColumns.Add("dCislo")
        saved.InActiveTextSearchColumns.Add("dCislo")
        Dim loaded As New IFormMainBarSearchConfiguration With {.XML = saved.XML}
        Assert.Empty(loaded.ActiveTextSearchColumns)
        Assert.Equal({"dCislo"}, loaded.InActiveTextSearchColumns)
    End Sub

    ''' <summary>A column whose name is no XML name (a space in it) is stored and comes back as it went in.</summary>
    <Fact>
    Public Sub ColumnNameWithASpaceSurvivesTheXml()
        Dim saved As New IFormMainBarSearchConfiguration
        saved.ActiveTextSearchColumns.Add("Cislo dokladu")
        Dim loaded As New IFormMainBarSearchConfiguration With {.XML = saved.XML}
        Assert.Equal({"Cislo dokladu"}, loaded.ActiveTextSearchColumns)
    End Sub
End Class
