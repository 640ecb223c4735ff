' Groups the matrix builder and solver settings with a TargetOffset.
Namespace Logistics.VehicleRouting
Public Class ProblemSetting
    Public Property MatrixBuilderSetting() As MatrixBuilderSetting
    Public Property SolverSetting() As SolverSetting
    Public Property TargetOffset() As Long
    Public Sub New()
        Me.MatrixBuilderSetting = New MatrixBuilderSetting()
        Me.SolverSetting = New SolverSetting()
        Me.TargetOffset = 60
    End Sub
    ''' <summary>
    ''' Copies both nested settings through their own CopySetting, so the copy shares no setting
    ''' object. The TimeWindows list is still shared through SolverSetting's copy.
    ''' </summary>
    Public Function CopySetting() As ProblemSetting
        Return New ProblemSetting() With {
            .MatrixBuilderSetting = Me.MatrixBuilderSetting.CopySetting(),
            .SolverSetting = Me.SolverSetting.CopySetting(),
            .TargetOffset = Me.TargetOffset
        }
    End Function
End Class
End Namespace
