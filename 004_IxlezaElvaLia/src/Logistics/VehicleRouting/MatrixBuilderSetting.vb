' Options for building the matrices: the source service, departure time, calculation type,
' parallel connection limit and which road types to avoid.
Namespace Logistics.VehicleRouting
Public Class MatrixBuilderSetting
    Public Property SourceService() As MatrixBuilderSourceDataService
    Public Property DepartureTime() As DateTime
    Public Property CalcType() As External.Google.CalcTimeType
    Public Property ParallelConnectionLimit() As Integer
    Public Property AvoidTypeTolls() As Boolean
    Public Property AvoidTypeHighways() As Boolean
    Public Property AvoidTypeFerries() As Boolean
    ''' <summary>
    ''' The constructor sets all seven properties, so a new setting never carries an unset
    ''' SourceService or CalcType.
    ''' </summary>
    Public Sub New()
        SourceService = MatrixBuilderSourceDataService.GoogleDirectionsAPI
        DepartureTime = DateTime.MinValue
        CalcType = External.Google.CalcTimeType._BestGuess
        ParallelConnectionLimit = 10
        AvoidTypeTolls = False
        AvoidTypeHighways = False
        AvoidTypeFerries = False
    End Sub
    ''' <summary>
    ''' Every property is a value type or an enum, so this field-by-field copy is fully independent
    ''' of the original.
    ''' </summary>
    Public Function CopySetting() As MatrixBuilderSetting
        Return New MatrixBuilderSetting() With {
            .SourceService = Me.SourceService,
            .DepartureTime = Me.DepartureTime,
            .CalcType = Me.CalcType,
            .ParallelConnectionLimit = Me.ParallelConnectionLimit,
            .AvoidTypeTolls = Me.AvoidTypeTolls,
            .AvoidTypeHighways = Me.AvoidTypeHighways,
            .AvoidTypeFerries = Me.AvoidTypeFerries
        }
    End Function
End Class
End Namespace
