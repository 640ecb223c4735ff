' Defines number plate systems as integer-coded enum members, each with a Description attribute
' holding its display label.
Imports System.ComponentModel

Namespace Vehicles
    Public Enum VehicleNumperPlateSystem
        ''' <summary>
        ''' -1 lies outside the positive codes of the other members, so it can mark an unset value.
        ''' </summary>
        <Description("(nenastaveno)")> _none = -1
        <Description("DE")> DE = 20
        <Description("FR")> FR = 50
        <Description("DK")> DK_Autig = 55
        <Description("GB")> GB_HPI = 61
        <Description("IE (CartellVIN)")> IE_CartellVIN = 67
        <Description("FI")> FI_Koivune = 68
        <Description("IT")> IT_Quatttroruote = 91
        <Description("DK (AIS)")> DK_AIS = 92
        <Description("SE")> SE_KGK = 95
        <Description("IE (CartellVRM)")> IE_CartellVRM = 99
    End Enum
End Namespace
