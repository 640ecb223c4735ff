Namespace General
    ''' <summary>
    ''' How long one named task of a ParallelList ran, and whether it ran in parallel.
    ''' </summary>
    Public Class ParallelListProcessingTime
        Public ReadOnly Property Duration As TimeSpan
        Public ReadOnly Property Name As String
        Public ReadOnly Property Parallel As Boolean
        Public Sub New(Duration As TimeSpan, Name As String, Parallel As Boolean)
            _Duration = Duration
            _Name = Name
            _Parallel = Parallel
        End Sub
        Public Overrides Function ToString() As String
            Return Name & ": " & Duration.ToString & If(Parallel, " (parallel)", " (serial)")
        End Function
    End Class
End Namespace
