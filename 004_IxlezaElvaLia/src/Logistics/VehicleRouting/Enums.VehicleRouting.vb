Namespace Logistics.VehicleRouting
    Public Enum MatrixBuilderResponseStatusType
        NotSet = 0
    End Enum

    Public Enum ProblemResponseStatusType
        NotSet = 0
    End Enum

    Public Enum SolverResponseStatusType
        NotSet = 0
    End Enum

    ''' <summary>
    ''' Where the distance and duration tables come from.
    ''' </summary>
    Public Enum MatrixBuilderSourceDataService
        GoogleDirectionsAPI = 0
    End Enum

    ''' <summary>
    ''' How the solver picks its first routes.
    ''' </summary>
    Public Enum HeuristicMethod
        Automatic = 0
    End Enum
End Namespace
