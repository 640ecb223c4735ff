Namespace Transportation
    ''' <summary>
    ''' Data format of a carrier's shipment export or API; OLD to NESTLE are the database FormatType
    ''' codes.
    ''' </summary>
    Public Enum DopravciDataFormat
        OLD = 1
        UD = 2
        TOPTRANS = 3
        GEODIS = 4
        ALWAYSOR = 5
        SCHENKER_12 = 6
        NESTLE = 7
        CzechPost_DR = 8
        CzechPost_EMS = 9
        DPD_GeoAPI = 10
        GEIS_EDI = 11
        GLS_API = 12
        PPL_MyAPI = 13
        ParcelCelz = 14
        zasilkovna = 15
    End Enum

    ''' <summary>
    ''' Which number series a carrier's labels use.
    ''' </summary>
    Public Enum TypPouzitiCiselneRady
        ZakladniRada = 0
        IndividualniRada = 1
    End Enum
End Namespace
