Namespace Logistics.VehicleRouting
    ''' <summary>
    ''' When a stop may be served, from and to in the caller's time unit; a negative value means
    ''' not set.
    ''' </summary>
    Public Class TimeWindow
        Public Property [from] As Long = -1
        Public Property [to] As Long = -1
        Public Sub New()
        End Sub
        Public Sub New([from] As Long, [to] As Long)
            Me.from = [from]
            Me.to = [to]
        End Sub
    End Class
End Namespace
