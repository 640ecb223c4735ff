' Carries the distance and duration matrices as jagged Long arrays, together with status, message,
' elapsed time, log and ConsumedUnits.
Namespace Logistics.VehicleRouting
Public Class MatrixBuilderResponse
    Public Property Status() As MatrixBuilderResponseStatusType
    Public Property StatusMessage() As String
    Public Property ElapsedTime() As Long
    Public Property Log() As String
    Public Property DistanceMatrix() As Long()()
    Public Property DurationMatrix() As Long()()
    Public Property ConsumedUnits() As Integer
    ''' <summary>
    ''' Leaves every property at its type default, so the strings and matrices are Nothing and
    ''' Status is the enum's zero value.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal distanceMatrix As Long()(), ByVal durationMatrix As Long()())
        Status = MatrixBuilderResponseStatusType.NotSet
        StatusMessage = ""
        ElapsedTime = 0
        Log = ""
        Me.DistanceMatrix = distanceMatrix
        Me.DurationMatrix = durationMatrix
        ConsumedUnits = 0
    End Sub
End Class
End Namespace
