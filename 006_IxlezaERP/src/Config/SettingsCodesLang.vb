Namespace Config
    ''' <summary>
    ''' Číselník kódů pro nastavení ERP systému - jazykové proměnné.
    ''' </summary>
    Public Enum SettingsCodesLang


        ''' <summary>
        ''' Nastavení kódu pro identifikaci typu objednávky
        ''' </summary>
        Order_OrderType_Normal = 920000100
        ''' <summary>
        ''' Each order type has its own consecutive code after Normal, and two types sharing a value
        ''' could not be told apart.
        ''' </summary>
        Order_OrderType_Stock = 920000101
        Order_OrderType_StockProducer = 920000102
        Order_OrderType_Personal = 920000103
        Order_OrderType_Intra = 920000104
    End Enum
End Namespace
