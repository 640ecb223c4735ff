Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Articles

Public Class ArticleListTests
    <Fact>
    Public Sub PresetsChooseTheDetailsToLoad()
        ' The basic preset loads only the base data and asks for no details.
        Dim basic As New ArticleList.ParamsByCode("default", Languages.de, "OC 90", CodeSearchType.Article, ArticleListParams.Presets.basic)
        Assert.True(basic.BasicData)
        Assert.False(basic.GetDetails)

        ' The list preset asks for details and immediate info, but not for immediate attributes or
        ' the full info.
        Dim list As New ArticleList.ParamsByCode("default", Languages.de, "OC 90", CodeSearchType.Article, ArticleListParams.Presets.list)
        Assert.True(list.GetDetails)
        Assert.False(list.ImmediateAttributs)
        Assert.False(list.Info)
        Assert.True(list.ImmediateInfo)

        ' ApplyPreset can be called again on existing parameters; detail turns on attributes,
        ' info, documents and OE numbers.
        list.ApplyPreset(ArticleListParams.Presets.detail)
        Assert.True(list.ImmediateAttributs And list.Info And list.Documents And list.OENumbers)

        ' Returning to basic turns GetDetails off again, so a preset sets the flags rather than
        ' only adding to them.
        list.ApplyPreset(ArticleListParams.Presets.basic)
        Assert.False(list.GetDetails)
    End Sub

    <Fact>
    Public Sub DocumentsOfOneCategoryComeFromAllTheDocuments()
        ' The first argument is Nothing, so no catalog client stands behind the article; it starts
        ' with no documents.
        Dim a As New Article(Nothing, 7001, ArticleStates.Active, 30, "OC 90", "Filter", "KNECHT", 7, "OC 90", CodeSearchType.Article)
        Assert.False(a.HasDocuments)
        a.Documents.Add(New Articles.ArticleDocument("11", "Bild", DocumentSource.TecDOC, DocumentCategory.Thumbnail, "a.jpg", "5"))
        a.Documents.Add(New Articles.ArticleDocument("11", "Bild", DocumentSource.TecDOC, DocumentCategory.Image, "a.jpg", "5"))
        a.Documents.Add(New Articles.ArticleDocument("12", "PDF", DocumentSource.TecDOC, DocumentCategory.Document, "a.pdf", "2"))
        Assert.True(a.HasDocuments)
        ' Indexing Documents by category filters the whole list: the thumbnail with the same ID 11
        ' does not count as an image.
        Assert.Equal({"11"}, a.Documents(DocumentCategory.Image).Select(Function(d) d.ID))
        Assert.Empty(a.Documents(DocumentCategory.Video))
    End Sub

    <Fact>
    Public Sub ProcessBeforeInitializeFailsAsNotConfigured()
        ' This client name was never given to an Initialize call, so Process finds no service,
        ' fails with the "not configured" message and leaves Values empty.
        Dim list As New ArticleList(New ArticleList.ParamsByCode("never-initialized", Languages.de, "OC 90", CodeSearchType.Article, ArticleListParams.Presets.basic))
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() list.Process())
        Assert.Equal("TecDoc service not configured", ex.Message)
        Assert.Empty(list.Values)
    End Sub
End Class
