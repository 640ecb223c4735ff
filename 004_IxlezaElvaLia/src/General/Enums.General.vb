' Declares general enums for text search modes and units of measure; units carry a
' UnitTypeAttribute naming their UnitType.
Imports System.ComponentModel

Namespace General
    Public Enum TextSearchDirection
        ''' <summary>
        ''' Numbered 1 to 5; 0 is no member.
        ''' </summary>
        <Description("Starts with")> ZacatekPole = 1
        <Description("Ends with")> KonecPole = 2
        <Description("Contains")> Kdekoli = 3
        <Description("Exact match")> PresnaHodnota = 4
        ''' <summary>
        ''' Exact shares value 4 with PresnaHodnota, so converting 4 to a name may return either.
        ''' Unlike PresnaHodnota, it has no Description.
        ''' </summary>
        Exact = PresnaHodnota
        ''' <summary>
        ''' StartsWithContains has no Description attribute.
        ''' </summary>
        StartsWithContains = 5
    End Enum

    ''' <summary>
    ''' Values 0 to 7 are explicit; Quantitative, at 0, is the default.
    ''' </summary>
    Public Enum UnitType
        Quantitative = 0
        Mass = 1
        Lenght = 2
        Volume = 3
        Dimensional = 4
        Electrical = 5
        Directional = 6
        Time = 7
    End Enum

    ''' <summary>
    ''' Units are grouped in hundreds that share a UnitType; for example, 201 to 210 all carry Time.
    ''' unknown is -1 and no member is 0.
    ''' </summary>
    Public Enum Units
        unknown = -1
        <UnitTypeAttribute(UnitType.Quantitative)> Piece = 101
        <UnitTypeAttribute(UnitType.Quantitative)> Package = 102
        <UnitTypeAttribute(UnitType.Time)> Year = 201
        <UnitTypeAttribute(UnitType.Time)> Quarter = 202
        <UnitTypeAttribute(UnitType.Time)> Month = 203
        <UnitTypeAttribute(UnitType.Time)> Week = 204
        <UnitTypeAttribute(UnitType.Time)> Day = 205
        <UnitTypeAttribute(UnitType.Time)> Hour = 206
        <UnitTypeAttribute(UnitType.Time)> Minute = 207
        <UnitTypeAttribute(UnitType.Time)> Second = 208
        <UnitTypeAttribute(UnitType.Time)> Millisecond = 209
        <UnitTypeAttribute(UnitType.Time)> Microsecond = 210
        <UnitTypeAttribute(UnitType.Lenght)> Milimeter = 301
        <UnitTypeAttribute(UnitType.Lenght)> Decimeter = 302
        <UnitTypeAttribute(UnitType.Lenght)> Meter = 303
        <UnitTypeAttribute(UnitType.Volume)> Mililiter = 401
        <UnitTypeAttribute(UnitType.Volume)> Liter = 402
        <UnitTypeAttribute(UnitType.Mass)> Miligram = 501
        <UnitTypeAttribute(UnitType.Mass)> Kilogram = 502
        <UnitTypeAttribute(UnitType.Electrical)> Volt = 601
        <UnitTypeAttribute(UnitType.Electrical)> Amper = 602
        <UnitTypeAttribute(UnitType.Electrical)> Watt = 603
        <UnitTypeAttribute(UnitType.Electrical)> Impedance = 604
        <UnitTypeAttribute(UnitType.Electrical)> Capacity = 605
        <UnitTypeAttribute(UnitType.Directional)> Direction = 701
        ''' <summary>
        ''' Rotation sits in the 700 block beside Direction but carries no UnitTypeAttribute, so a
        ''' lookup of its type finds none.
        ''' </summary>
        Rotation = 702
    End Enum
End Namespace
