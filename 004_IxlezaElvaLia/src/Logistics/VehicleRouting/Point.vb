' Holds a Target with its distance, its real and matrix durations from start and from the previous
' point, and polylines; the constructor leaves all of these unset.
Namespace Logistics.VehicleRouting
Public Class Point
    Public Property Target() As Target
    Public Property Distance() As Long
    Public Property DurationFromStartReal() As Long
    Public Property DurationFromPrevReal() As Long
    Public Property DurationFromStartMatrix() As Long
    Public Property DurationFromPrevMatrix() As Long
    Public Property Polylines() As String()
    Public Sub New()
    End Sub
End Class
End Namespace
