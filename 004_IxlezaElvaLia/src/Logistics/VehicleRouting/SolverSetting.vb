' Solver options: vehicle count, start and end indices, heuristic time limit and method, slack and
' total duration limits, and time windows, with defaults set in the constructor.
Namespace Logistics.VehicleRouting
Public Class SolverSetting
    Public Property NumberOfVehicles() As Integer
    Public Property StartIndex() As Integer
    Public Property EndIndex() As Integer
    Public Property HeuristicTimeLimit() As Integer
    Public Property MaximumSlackDuration() As Long
    Public Property MaximumTotalDuration() As Long
    Public Property TimeWindows() As List(Of TimeWindow)
    Public Property HeuristicMethod() As HeuristicMethod
    Public Sub New()
        NumberOfVehicles = 1
        StartIndex = 0
        EndIndex = 0
        HeuristicTimeLimit = 3
        MaximumSlackDuration = 86400
        MaximumTotalDuration = 86400
        ' This is an empty list by default rather than Nothing, so CopySetting and readers always
        ' receive a list even when no windows are given.
        TimeWindows = New List(Of TimeWindow)()
        HeuristicMethod = HeuristicMethod.Automatic
    End Sub
    ''' <summary>
    ''' Copies the scalar values but assigns the same TimeWindows list, so adding or removing
    ''' windows on the copy also changes the original.
    ''' </summary>
    Public Function CopySetting() As SolverSetting
        Return New SolverSetting() With {
            .NumberOfVehicles = Me.NumberOfVehicles,
            .StartIndex = Me.StartIndex,
            .EndIndex = Me.EndIndex,
            .HeuristicTimeLimit = Me.HeuristicTimeLimit,
            .MaximumSlackDuration = Me.MaximumSlackDuration,
            .MaximumTotalDuration = Me.MaximumTotalDuration,
            .TimeWindows = Me.TimeWindows,
            .HeuristicMethod = Me.HeuristicMethod
        }
    End Function
End Class
End Namespace
