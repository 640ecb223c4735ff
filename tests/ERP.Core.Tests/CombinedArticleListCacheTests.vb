Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Config

Public Class CombinedArticleListCacheTests

    <Fact>
    Public Sub AFullCacheLeavesTheListsItHandedOutAndTheNewOneFilled()
        ConfigurationRepository.Loaded = True
        Try
            ' With room for only one list, adding the second fills the cache; the test checks that
            ' neither the list already handed out nor the new one is emptied.
            Configuration(Of [Global].Products.Performance).O.ClientCacheSize = 1
            ' Each list gets one article, so the Single checks below show whether a list kept its
            ' content.
            Dim first As New CombinedArticleList(New ArticleListForTCDArticleIDs(Languages._NA, New List(Of Integer) From {1}, False, -1, -1, -1, -1), ArticleListPurpose.Standard)
            Dim second As New CombinedArticleList(New ArticleListForTCDArticleIDs(Languages._NA, New List(Of Integer) From {2}, False, -1, -1, -1, -1), ArticleListPurpose.Standard)
            first.TryAdd("A", New CombinedArticle(InformationSourcePrefference.Combined))
            second.TryAdd("B", New CombinedArticle(InformationSourcePrefference.Combined))

            CombinedArticleListCache(Of CombinedArticleList).Add(first)
            ' Retrieve by the first list's KeyHash hands out a list that the caller still holds
            ' when the second Add fills the cache.
            Dim handedOut = CombinedArticleListCache(Of CombinedArticleList).Retrieve(first.Params.KeyHash)
            CombinedArticleListCache(Of CombinedArticleList).Add(second)

            Assert.Single(handedOut)
            Assert.Single(second)
        Finally
            ' ResetToDefault undoes the ClientCacheSize change before Loaded goes back to False.
            ConfigurationRepository.ResetToDefault(False)
            ConfigurationRepository.Loaded = False
        End Try
    End Sub

End Class
