' Value types for GEIS routes: a full route row with an IsValid flag, and RouteData, which carries
' only the depot and route fields.
Namespace Transportation.GEIS
    Public Structure GEISDeliveryRoute
        Public CisloDepa As String
        Public KodZeme As String
        Public PSC_OD As String
        Public PSC_DO As String
        Public DorucovaciTrasa As String
        Public IsValid As Boolean
    End Structure

    Public Structure RouteData
        Public CisloDepa As String
        Public DorucovaciTrasa As String
    End Structure

End Namespace
