' Records one solver run: status, message, elapsed time, the solution as nested integer lists,
' vehicle durations, and the setting and algorithm used.
Namespace Logistics.VehicleRouting
Public Class SolverResponse
    Public Property Status() As SolverResponseStatusType
    Public Property StatusMessage() As String
    Public Property ElapsedTime() As Long
    Public Property Solution() As List(Of List(Of Integer))
    Public Property VehicleDurations() As List(Of Long)
    Public Property UsedSetting() As SolverSetting
    Public Property UsedAlgorithm() As External.Google.AlgorithmSource
    ''' <summary>
    ''' Leaves all properties unset, so Solution and VehicleDurations are Nothing; the two-argument
    ''' constructor instead starts them as empty lists.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(setting As SolverSetting, algorithm As External.Google.AlgorithmSource)
        Status = SolverResponseStatusType.NotSet
        StatusMessage = ""
        ElapsedTime = 0
        Solution = New List(Of List(Of Integer))()
        VehicleDurations = New List(Of Long)()
        UsedSetting = setting
        UsedAlgorithm = algorithm
    End Sub
End Class
End Namespace
