Imports Core.UI.Controls

Public Class SearchToolboxTests
    ''' <summary>A text search wraps the list query and matches every active column, quotes doubled.</summary>
    <Fact>
    Public Sub TextSearchBuildsLikeOverActiveColumns()
        Using box As New IFormMainBarToolbox
            box.AddSearchColumn("Číslo", "dCislo")
            box.AddSearchColumn("Město", "c.City")
            box.AddSearchColumn("Poznámka", "pPoznamka", False)
            box.SelectedSearchOptions = SearchOptions.Contains
            box.SearchText = "O'Neil"
            Dim sql = box.SQL_GetTextQry("SELECT * FROM Doklady")
            Assert.Equal("SELECT * FROM (SELECT * FROM Doklady) DTBL WHERE  ( [dCislo] like '%O''Neil%'    OR c.City like '%O''Neil%'   )", sql)
            box.SearchText = ""
            Assert.Equal("SELECT * FROM Doklady", box.SQL_GetTextQry("SELECT * FROM Doklady"))
        End Using
    End Sub

    ''' <summary>A from-to date search covers whole days, written day first.</summary>
    <Fact>
    Public Sub DateSearchCoversWholeDaysFromTo()
        Using box As New IFormMainBarToolbox
            box.DateSelectorType = IFormMainBarToolbox.DateSelectorTypes.FromToDate
            box.AddDateColumn("Vystaveno", "dDatum")
            box.DateFrom = New Date(2024, 3, 5, 14, 30, 0)
            box.DateTo = New Date(2024, 3, 9)
            Assert.Equal("  (dDatum >= '05.03.2024 00:00:00'  AND dDatum <= '09.03.2024 23:59:59') ", box.SQL_GetDateQry())
        End Using
    End Sub

    ''' <summary>With no active column to search, the list query stays as it is instead of getting an empty WHERE ().</summary>
    <Fact>
    Public Sub SearchOverNoActiveColumnLeavesTheQueryAlone()
        Using box As New IFormMainBarToolbox
            box.AddSearchColumn("Číslo", "dCislo", False)
            box.SearchText = "abc"
            Assert.Equal("SELECT * FROM Doklady", box.SQL_GetTextQry("SELECT * FROM Doklady"))
            box.DateSelectorType = IFormMainBarToolbox.DateSelectorTypes.FromToDate
            box.AddDateColumn("Vystaveno", "dDatum", False)
            box.AddDateColumn("Splatnost", "dSplatnost", False)
            Assert.Equal("SELECT * FROM Doklady", box.SQL_GetDateQry("SELECT * FROM Doklady"))
        End Using
    End Sub
End Class
