Imports Ixleza.ElvaLia.Catalogs

Public Class CriteriaFilterTests
    <Fact>
    Public Sub KeysAndComparerReadAsTheStringsTheFilterHolds()
        Dim filter As New CriteriaFilter(Nothing)
        For Each name In {"Oilfilter", "Airfilter"}
            filter.Add(CriteriaFilterArticle.Key(name), New CriteriaFilterArticle(name))
        Next
        ' Keys come back upper-cased and sorted: AIRFILTER first although it was added second.
        Assert.Equal(Of String)({"AIRFILTER", "OILFILTER"}, filter.Keys)
        ' The filter's Comparer orders those upper-case keys the same way.
        Assert.True(filter.Comparer.Compare("AIRFILTER", "OILFILTER") < 0)
    End Sub
End Class
