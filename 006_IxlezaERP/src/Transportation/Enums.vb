Namespace Transportation.Enums
    ''' <summary>
    ''' Postcodes of Czech Post offices that deliver parcels. Each value is the postcode itself:
    ''' UpdatePostBranchesTask asks the post-office service for every value and stores the answer
    ''' under it. The list holds the main delivery offices of the regional cities; a further office
    ''' is added as one more member whose value is its postcode.
    ''' </summary>
    Public Enum CZ_ZIPCodes_ToPost_DeliveryPoint
        _10000 = 10000
        _11000 = 11000
        _12000 = 12000
        _13000 = 13000
        _14000 = 14000
        _15000 = 15000
        _16000 = 16000
        _17000 = 17000
        _18000 = 18000
        _19000 = 19000
        _30100 = 30100
        _36001 = 36001
        _37001 = 37001
        _40001 = 40001
        _46001 = 46001
        _50002 = 50002
        _53002 = 53002
        _58601 = 58601
        _60200 = 60200
        _70200 = 70200
        _76001 = 76001
        _77900 = 77900
    End Enum
End Namespace
