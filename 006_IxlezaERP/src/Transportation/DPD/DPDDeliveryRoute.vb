' Value type for one DPD route row; in a default instance IsValid is False and every string is
' Nothing.
Namespace Transportation.DPD
    Public Structure DPDDeliveryRoute
        Public ID_Doprava As Integer
        Public Kod_Zeme As String
        Public PSC_OD As String
        Public PSC_DO As String
        Public Servisni_Kod As String
        Public Depo As String
        Public Trasa As String
        Public IsValid As Boolean
    End Structure
End Namespace
