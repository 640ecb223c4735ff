' Serializable product attribute holding name, value and unit as text, with an optional format
' mask for the unit. It also declares an enumeration of unit measures.
Namespace Entities
<Serializable()>
Public Class ProductAttribute

#Region "Properties"

    Public Property Name As String

    Public Property Value As String
    Public Property Unit As String
    Public Property UnitFormatMask As String

#End Region

#Region "Constructors"

    ''' <summary>
    ''' With this overload UnitFormatMask stays Nothing.
    ''' </summary>
    Public Sub New(name As String, value As String, unit As String)
        Me.Name = name
        Me.Value = value
        Me.Unit = unit

    End Sub

    Public Sub New(name As String, value As String, unit As String, unitFormatMask As String)
        Me.Name = name
        Me.Value = value
        Me.Unit = unit
        Me.UnitFormatMask = unitFormatMask
    End Sub

#End Region

#Region "Inner types"

    ''' <summary>
    ''' Members are grouped by tens: time 10 to 12, length 20 to 24, mass 30 to 31, Amper and Volt
    ''' 40 to 41, and ten custom slots 100 to 109. DefaultValue is -1, and no member is 0. The gaps
    ''' leave free numbers inside each group.
    ''' </summary>
    Public Enum UnitMeasure
        DefaultValue = -1
        Piece = 1

        Second = 10
        Minute = 11
        Hour = 12

        Milimeter = 20
        Centimeter = 21
        Decimeter = 22
        Meter = 23
        Kilometer = 24

        Gram = 30
        Kilogram = 31

        Amper = 40
        Volt = 41

        CustomValue0 = 100
        CustomValue1 = 101
        CustomValue2 = 102
        CustomValue3 = 103
        CustomValue4 = 104
        CustomValue5 = 105
        CustomValue6 = 106
        CustomValue7 = 107
        CustomValue8 = 108
        CustomValue9 = 109
    End Enum

#End Region

End Class
End Namespace
