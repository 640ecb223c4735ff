' Collects the outcome of one problem: status, timing, the matrix builder result, lists of solver
' responses and problem solutions, and a Rebuilt flag.
Namespace Logistics.VehicleRouting
Public Class ProblemResponse
    Public Property Status() As ProblemResponseStatusType
    Public Property StatusMessage() As String
    Public Property ElapsedTime() As Long
    Public Property MatrixBuilderResponse() As MatrixBuilderResponse
    Public Property SolverResponses() As List(Of SolverResponse)
    Public Property ProblemSolutions() As List(Of ProblemSolution)
    Public Property Rebuilt() As Boolean
    ''' <summary>
    ''' Both lists start empty so callers can add to them directly, while MatrixBuilderResponse
    ''' stays Nothing until assigned.
    ''' </summary>
    Public Sub New()
        Status = ProblemResponseStatusType.NotSet
        StatusMessage = ""
        ElapsedTime = 0
        SolverResponses = New List(Of SolverResponse)()
        ProblemSolutions = New List(Of ProblemSolution)()
        Rebuilt = False
    End Sub
End Class
End Namespace
