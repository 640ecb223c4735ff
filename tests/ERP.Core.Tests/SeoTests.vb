Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Entities.Seo

''' <summary>
''' Tests of Modul's localized text lookups and of the meta and tracking markup it generates, all
''' from in-memory values.
''' </summary>
Public Class SeoTests

    <Fact>
    Public Sub TextStoredForAllLanguagesIsTheFallbackOfEveryLanguage()
        ' The title "Filtry" is stored as the text for all languages, so any language without its
        ' own entry gets it.
        Dim seo As New SeoObject("Filtry", "Olejové filtry", "", "FB", "", "")
        Dim m As New Modul
        Assert.Equal("Filtry", m.GetLocalizedTranslate(seo.Title, Languages.pl))
        seo.Title.Add(Languages.pl, "Filtry PL")
        ' Once pl has its own entry, that entry wins for pl, while de still falls back to the
        ' shared text.
        Assert.Equal("Filtry PL", m.GetLocalizedTranslate(seo.Title, Languages.pl))
        Assert.Equal("Filtry", m.GetLocalizedTranslate(seo.Title, Languages.de))
    End Sub

    <Fact>
    Public Sub OnlyPremiumPagesInTheDefaultLanguageMayBeIndexed()
        Dim m As New Modul
        ' Only this case is indexed: every flag is True and the page language equals the default
        ' cs.
        Assert.Equal("<meta name=""robots"" content=""index, follow"" />", m.GetMetaRobots(True, True, True, Languages.cs, Languages.cs))
        ' With the third flag False and _NA as the language, the page is not indexed but its links
        ' are still followed.
        Assert.Equal("<meta name=""robots"" content=""noindex, follow"" />", m.GetMetaRobots(True, True, False, Languages._NA, Languages.cs))
        ' A language other than the default, or a first flag of False as on the next line, gives
        ' noindex, nofollow even with the other flags True.
        Assert.Equal("<meta name=""robots"" content=""noindex, nofollow"" />", m.GetMetaRobots(True, True, True, Languages.pl, Languages.cs))
        Assert.Equal("<meta name=""robots"" content=""noindex, nofollow"" />", m.GetMetaRobots(False, True, True, Languages.cs, Languages.cs))
    End Sub

    <Fact>
    Public Sub TrackingSnippetsCarryTheShopIDsAndEvents()
        Dim m As New Modul
        Dim pixel = m.GetFacebookPixelCode("123456", m.GetFacebookPixelNewTrack("Purchase", "value: 10.5, currency: 'CZK'"))
        ' The pixel ID appears both in the init call and in the tr?id= image URL with ev=PageView.
        Assert.Contains("fbq('init', '123456');", pixel)
        ' The event's parameter text is wrapped in braces inside the track call, exactly as it was
        ' passed.
        Assert.Contains("fbq('track','Purchase',{value: 10.5, currency: 'CZK'} );", pixel)
        Assert.Contains("tr?id=123456&ev=PageView", pixel)
        Dim sklik = m.GetSeznamConversionCode("77", 1234.2)
        Assert.Contains("var seznam_cId = 77;", sklik)
        ' 1234.2 comes out as 1235, so the conversion value is rounded up to a whole number, not
        ' to the nearest one.
        Assert.Contains("var seznam_value = 1235;", sklik)
    End Sub

    <Fact>
    Public Sub PageViewEventListsTheArticleImagesAsOneObject()
        Dim m As New Modul
        Dim script = m.GetGTMPageViewEvent(New Ixleza.ERP.Entities.UserSettings With {.ID = 5}, "cs", Nothing, "blog", "", "", "", "", "Oleje", "", New List(Of String) From {"a.jpg", "b.jpg"}, "")
        ' The two image names are expected inside one object within the array, and fields left
        ' empty come out as undefined.
        Assert.Contains("'articleSubHeadline' : undefined,'articleImage' : [{'1x10' : 'a.jpg','4x31' : 'b.jpg'}],'articleDescription' : undefined", script)
    End Sub

    <Fact>
    Public Sub SeoTagTemplateWithoutAGlobalEntryTakesTheMissingOnesFromTheDefault()
        Dim template As New SortedList(Of Languages, String) From {{Languages.pl, "Filtry PL"}}
        Dim defaults As New SortedList(Of Languages, String) From {{Languages._NA, "Filtry"}, {Languages.pl, "Filtry"}}

        ' The template has no _NA entry, so _NA is taken from the defaults, while pl keeps the
        ' template's own text.
        Dim result = New Modul().GetSeoTagTemplate(template, defaults)

        Assert.Equal("Filtry", result(Languages._NA))
        Assert.Equal("Filtry PL", result(Languages.pl))
    End Sub

End Class
