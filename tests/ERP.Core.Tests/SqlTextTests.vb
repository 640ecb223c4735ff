Imports Ixleza.ERP.Database

Public Class SqlTextTests

    <Fact>
    Public Sub ListToSQLKeepsOnlyNonNegativeIDsCommaSeparated()
        ' The negative IDs -1 and -5 are dropped, 0 is kept, and the remaining IDs stay in the
        ' order given.
        Assert.Equal("3,0,8", Utils.ListToSQL(New List(Of Integer) From {3, -1, 0, -5, 8}))
        ' An empty list gives an empty string.
        Assert.Equal("", Utils.ListToSQL(New List(Of Integer)))
        ' 6000 IDs come back as only 5000 comma-separated values, so the output is capped at 5000.
        Assert.Equal(5000, Utils.ListToSQL(Enumerable.Range(1, 6000).ToList()).Split(","c).Length)
    End Sub

    <Fact>
    Public Sub PagedBandFetchesOnePageOrTheRestOfAllPages()
        Dim band As New IxlezaGrid.IxlezaGridBand("SELECT ID, Name FROM Orders", "", "Name") With {
            .PagingEnabled = True, .PageSize = 100, .CurrentPage = 2, .TotalRows = 250, .PagingSortColumn = "ID"}
        ' CurrentPage counts from 0, so page 2 with 100 rows per page starts at OFFSET 200. The
        ' ORDER BY uses PagingSortColumn.
        Assert.Equal("SELECT ID, Name FROM Orders  ORDER BY ID OFFSET 200 ROWS FETCH NEXT 100 ROWS ONLY ", band.GetQueryDisplay())
        ' 250 rows minus the 200 skipped leaves 50. 250 rows over pages of 100 rounds up to 3
        ' pages.
        Assert.Equal(50, band.RemainingRows)
        Assert.Equal(3, band.TotalPageCount)

        band.LoadAllPages = True
        band.CurrentPage = 1
        ' With LoadAllPages set, page 1 starts at 100 and fetches all 150 remaining rows of the
        ' 250 instead of a single page.
        Assert.Contains("OFFSET 100 ROWS FETCH NEXT 150 ROWS ONLY", band.GetQueryDisplay())
        ' The count query wraps the original select as derived table DTBL and counts the [ID]
        ' column.
        Assert.Equal("SELECT COUNT ([ID]) as TotalRows FROM (SELECT ID, Name FROM Orders) DTBL ", band.GetQueryCount())
    End Sub

    <Fact>
    Public Sub PreselectedBandJoinsTheIDTableAndRefreshesWithoutIt()
        Dim pre As New IxlezaGrid.IxlezaGridBandPreselection("SELECT ID FROM Orders WHERE Closed = 0", IxlezaGrid.IxlezaGridBandPreselection.TempTableMode.TempTable)
        ' The preselection's default member gives a join from the #IDs temp table to the named
        ' table on its key column.
        Dim join As String = pre("Orders", "ID")
        Assert.Equal(" #IDs IDs JOIN [Orders] Orders WITH (NOLOCK) ON [Orders].[ID] = IDs.PreselectionID ", join)

        Dim sel As String = "SELECT Orders.ID, Orders.Number FROM" & join
        Dim band As New IxlezaGrid.IxlezaGridBand("Items", pre, sel, "", "", "IDOrder")
        ' The display query first creates #IDs and fills it with the preselection's select.
        Assert.StartsWith("CREATE TABLE    #IDs (PreselectionID int) INSERT INTO     #IDs (PreselectionID)                 SELECT ID FROM Orders WHERE Closed = 0", band.GetQueryDisplay())
        ' To refresh records 5 and 7, the temp-table join is replaced by the plain [Orders] table.
        ' Rows match either by ID or by IDOrder, the column passed last to the band.
        Assert.Equal("SELECT * FROM (SELECT Orders.ID, Orders.Number FROM [Orders]  ) DTBL WHERE (ID IN  (5,7)) OR (IDOrder IN  (5,7)) ",
                     band.GetQueryRecordUpdate(New List(Of Integer) From {5, 7}))
    End Sub

    <Fact>
    Public Sub ABandWithFewerRowsThanOnePageHasOnePage()
        Dim band As New IxlezaGrid.IxlezaGridBand("SELECT ID FROM Orders", "", "ID") With {.PagingEnabled = True, .PageSize = 10000, .TotalRows = 5000}
        ' 5000 rows fit inside one page of 10000, which gives 1 page, not 0.
        Assert.Equal(1, band.TotalPageCount)
    End Sub

End Class
