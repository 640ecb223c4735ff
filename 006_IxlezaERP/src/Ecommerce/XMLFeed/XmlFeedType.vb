' Identifies XML feed targets by fixed codes 1 through 12.
Namespace Ecommerce.XMLFeed
    Public Enum XmlFeedType
        Zbozi = 1
        HeurekaCZ = 2
        NajNakupSK = 3
        Laximo = 4
        HeurekaSK = 5
        Google = 6
        Facebook = 7
        CeneoPL = 8
        GoogleMerchant = 9
        GoogleTagManager = 10
        GoogleAnalytics = 11
        BaseLinker = 12
        ''' <summary>
        ''' HeurekaFromConfig is -1, outside the range of the fixed codes.
        ''' </summary>
        HeurekaFromConfig = -1
    End Enum

End Namespace
