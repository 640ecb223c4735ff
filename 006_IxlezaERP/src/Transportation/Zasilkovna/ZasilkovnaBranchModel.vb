' Holds one pickup branch as plain settable properties with no logic of its own. Every property
' starts with a non-null default: empty strings for text, zero for numbers, False for flags and -1
' for ID.
Namespace Transportation.Zasilkovna


    Public Class ZasilkovnaBranchModel
        ''' <summary>
        ''' ID starts at -1, so a model whose ID was never assigned carries a value outside the
        ''' range of normal row IDs.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property Name As String = ""
        Public Property Street As String = ""
        Public Property City As String = ""
        Public Property Country As String = ""
        Public Property URL As String = ""
        Public Property Place As String = ""
        Public Property ZIPCode As String = ""
        Public Property Currency As String = ""
        Public Property Directions As String = ""
        Public Property DirectionsCar As String = ""
        Public Property DirectionsPublic As String = ""
        ''' <summary>
        ''' Coordinates default to 0.0, which is also a real location, so a zero pair alone does not
        ''' prove the position is missing.
        ''' </summary>
        Public Property Latitude As Double = 0.0
        Public Property Longitude As Double = 0.0
        Public Property ClaimAssist As Boolean = False
        Public Property PacketConsignment As Boolean = False
        Public Property MaxWeight As Double = 0.0
        Public Property LabelRouting As String = ""
        Public Property LabelName As String = ""
        ''' <summary>
        ''' Opening hours are kept as unparsed text, one property per weekday from Monday to Sunday.
        ''' </summary>
        Public Property OpeningHoursMo As String = ""
        Public Property OpeningHoursTu As String = ""
        Public Property OpeningHoursWe As String = ""
        Public Property OpeningHoursTh As String = ""
        Public Property OpeningHoursFr As String = ""
        Public Property OpeningHoursSa As String = ""
        Public Property OpeningHoursSu As String = ""
    End Class


End Namespace
