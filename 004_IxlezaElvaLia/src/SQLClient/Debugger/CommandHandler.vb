Namespace SQLClient.Debugger
    ''' <summary>
    ''' Receives every executed command while SQLConfiguration.DebugEnabled is set and writes its
    ''' duration, text and caller to the trace listeners.
    ''' </summary>
    Public NotInheritable Class CommandHandler
        Public Shared Sub HandleExecuteQuery(Command As SQLCommand, Duration As TimeSpan, Caller As String)
            Trace.WriteLine("SQL " & Duration.TotalMilliseconds.ToString("0") & " ms: " & Command.CommandText & vbCrLf & Caller)
        End Sub
    End Class
End Namespace
