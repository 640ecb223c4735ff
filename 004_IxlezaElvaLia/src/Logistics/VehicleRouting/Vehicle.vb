Namespace Logistics.VehicleRouting
    ''' <summary>
    ''' One vehicle's planned route: its stops in driving order.
    ''' </summary>
    Public Class Vehicle
        Public Property Points As New List(Of Point)
    End Class
End Namespace
