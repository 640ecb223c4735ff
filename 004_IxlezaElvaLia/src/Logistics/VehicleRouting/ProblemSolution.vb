' Holds the vehicles of one solution; IsEmpty is true when the list has no vehicles.
Namespace Logistics.VehicleRouting
Public Class ProblemSolution
    Public Property Vehicles() As List(Of Vehicle)
    Public Sub New()
        Vehicles = New List(Of Vehicle)()
    End Sub
    Public Function IsEmpty() As Boolean
        Return Vehicles.Count = 0
    End Function
End Class

End Namespace
