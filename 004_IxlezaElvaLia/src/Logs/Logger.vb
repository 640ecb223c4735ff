Namespace Logs
    ''' <summary>
    ''' Writes exceptions of the library and its callers to the trace listeners.
    ''' </summary>
    Public NotInheritable Class Logger
        Public Shared Sub LogException(Source As String, ex As Exception)
            Trace.WriteLine(Date.Now.ToString("dd.MM.yyyy HH:mm:ss") & " " & Source & ": " & ex.ToString)
        End Sub
    End Class
End Namespace
