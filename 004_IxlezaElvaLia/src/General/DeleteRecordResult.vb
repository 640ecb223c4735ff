' Reports whether a delete succeeded, together with a free-text note; the defaults are False and
' an empty string.
Namespace General

    Public Class DeleteRecordResult
        Public Property Success As Boolean = False
        Public Property OperationInfo As String = ""
        Public Sub New()

        End Sub
        Public Sub New(ByVal Success As Boolean)
            Me.Success = Success
        End Sub
        Public Sub New(ByVal Success As Boolean, ByVal Info As String)
            Me.Success = Success
            Me.OperationInfo = Info
        End Sub

    End Class

End Namespace
