' Records which application methods were on the call stack when TraceCaller runs, and exposes that
' text through CallerMethod. This only happens while the shared configuration has debugging
' switched on; otherwise the text is cleared to empty.
Namespace SQLClient
    Public Class SQLCommandDebugInfo
        Private Protected iCallerMethod As String = ""

        Public ReadOnly Property Enabled As Boolean
            Get
                Return SQLConfiguration.DebugEnabled
            End Get
        End Property

        Public ReadOnly Property CallerMethod As String
            Get
                Return iCallerMethod
            End Get
        End Property

        ''' <summary>
        ''' Walks the frames innermost first and appends each kept frame as Type.Method on its own
        ''' line. The first kept frame whose type name lacks "SQLCommand" and whose method is not
        ''' get_DBValue becomes FirstCaller, which is put on top. Example: frames
        ''' Ixleza.Data.SQLCommand.Run then Ixleza.Data.Orders.Load give Ixleza.Data.Orders, then
        ''' both lines.
        ''' </summary>
        Friend Sub TraceCaller()
            If Not Enabled Then
                iCallerMethod = ""
            Else
                Dim CallStack As New StackTrace
                Dim Callers As String = ""
                Dim FirstCaller As String = ""
                Dim Frames() As StackFrame = CallStack.GetFrames()
                For Each Frame As StackFrame In Frames
                    Dim Method As System.Reflection.MethodBase = Frame.GetMethod()
                    ' Only frames whose type name contains "Ixleza" or "Core." are listed;
                    ' framework frames are skipped.
                    If Method IsNot Nothing AndAlso Method.ReflectedType IsNot Nothing AndAlso (Method.ReflectedType.FullName.Contains("Ixleza") Or Method.ReflectedType.FullName.Contains("Core.")) Then
                        Callers &= Method.ReflectedType.FullName & "." & Method.Name & vbCrLf
                        If Not Method.ReflectedType.FullName.Contains("SQLCommand") And Not Method.Name.Contains("get_DBValue") Then
                            If FirstCaller.Length = 0 Then FirstCaller = Method.ReflectedType.FullName
                        End If
                    End If
                Next
                If FirstCaller.Length > 0 Then Callers = FirstCaller & vbCrLf & Callers
                iCallerMethod = Callers
            End If
        End Sub
    End Class
End Namespace
