Namespace Transportation
    ''' <summary>
    ''' Data format of a carrier's shipment export or API.
    ''' </summary>
    Public Enum DopravciDataFormat
        OLD = 0
        UD = 1
        TOPTRANS = 2
        GEODIS = 3
        ALWAYSOR = 4
        SCHENKER_12 = 5
        NESTLE = 6
        CzechPost_DR = 7
        CzechPost_EMS = 8
        DPD_GeoAPI = 9
        GEIS_EDI = 10
        GLS_API = 11
        PPL_MyAPI = 12
        ParcelCelz = 13
        zasilkovna = 14
    End Enum

    ''' <summary>
    ''' Which number series a carrier's labels use.
    ''' </summary>
    Public Enum TypPouzitiCiselneRady
        ZakladniRada = 0
        IndividualniRada = 1
    End Enum
End Namespace
