' Codes for catalog item kinds, units, deposit kinds, search targets and price reliability. Length
' and mass units share a hundreds digit, 301 to 303 and 401 to 402.
Namespace Catalogs
    Public Enum ItemTypes
        goods = 0
        service = 1

        rounding = 999
        ''' <summary>
        ''' Product, like Cu, Zboží, OK and NotReliable, is a second name for an existing value, so
        ''' both names compare equal.
        ''' </summary>
        Product = goods
    End Enum


    Public Enum Units
        Piece = 1

        Mililiter = 201
        Liter = 2202

        Milimeter = 301
        Decimeter = 302
        Meter = 303

        Miligram = 401
        Kilogram = 402

        Package = 501
        Cu = Piece
    End Enum


    Public Enum DepositTypes
        NonGoods = 0
        Goods = 1
        Zboží = Goods

    End Enum


    Public Enum CatalogItemSearchTarget
        CodeMain = 1
        CodeOE = 2
        CodeEAN = 3
    End Enum

    Public Enum CatalogItemPriceReliability
        NoInformation = -1
        PriceIsConstant = 0
        PriceMayVary = 1
        OK = PriceIsConstant
        NotReliable = PriceMayVary
    End Enum

End Namespace
