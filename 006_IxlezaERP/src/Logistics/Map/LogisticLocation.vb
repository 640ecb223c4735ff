' Stores a latitude, a longitude and an optional time, and formats the coordinate pair as
' culture-independent text.
Imports System.Globalization

Namespace Logistics.Map
    Public Class LogisticLocation
        Public Sub New(ByVal latitude As Double, ByVal longitude As Double, ByVal dateTime As DateTime)
            iLatitude = latitude
            iLongitude = longitude
            iDateTime = dateTime
        End Sub
        Public Sub New(ByVal latitude As Double, ByVal longitude As Double)
            iLatitude = latitude
            iLongitude = longitude
            ' DateTime.MinValue stands for "no known time". The parameterless constructor leaves
            ' the same default, with both coordinates at 0.
            iDateTime = System.DateTime.MinValue
        End Sub
        Public Sub New()
        End Sub
        Private iLatitude As Double = 0
        Private iLongitude As Double = 0
        Private iDateTime As DateTime
        Public Property Latitude As Double
            Get
                Return iLatitude
            End Get
            Set(ByVal value As Double)
                iLatitude = value
            End Set
        End Property
        Public Property Longitude As Double
            Get
                Return iLongitude
            End Get
            Set(ByVal value As Double)
                iLongitude = value
            End Set
        End Property
        Public Property DateTime As DateTime
            Get
                Return iDateTime
            End Get
            Set(ByVal value As DateTime)
                iDateTime = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' Invariant culture keeps the decimal point, so 50.08 and 14.42 give "50.08,14.42" on
            ' every locale. Under a culture that uses a decimal comma, the separating comma would
            ' be ambiguous.
            Return Me.iLatitude.ToString(CultureInfo.InvariantCulture) & "," & Me.iLongitude.ToString(CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
