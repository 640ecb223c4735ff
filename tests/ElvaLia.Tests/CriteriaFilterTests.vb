Imports Ixleza.ElvaLia.Catalogs

Public Class CriteriaFilterTests
    <Fact>
    Public Sub KeysReadAsTheCriteriaNames()
        Dim filter As New CriteriaFilter(Nothing)
        For Each name In {"Oilfilter", "Airfilter"}
            filter.Add(CriteriaFilterArticle.Key(name), New CriteriaFilterArticle(name))
        Next
        Assert.Equal(Of String)({"AIRFILTER", "OILFILTER"}, filter.Keys)
    End Sub
End Class
