Namespace Catalogs.OEM

    ''' <summary>
    ''' Určuje zdroj vyhledaného nálezu v kontextu vyhledávání dle OEM. Více informací obchodní resp. technické dokumentace.
    ''' END TYPE TDirectArticlesOENumbersQuery
    ''' </summary>
    Public Enum OEMArticleSource
        ''' <summary>
        ''' _none is -1; an unset field holds 0, which no name carries.
        ''' </summary>
        _none = -1
        ArticlesCatalogue = 1
        ArticlesOEM = 2
    End Enum
End Namespace
