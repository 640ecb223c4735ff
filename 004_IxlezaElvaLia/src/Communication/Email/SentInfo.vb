' Abstract record of one message's send outcome: attachment count, sent flag and error text, which
' derived classes store through SaveEmailSentInfo.
Namespace Communication.Email
    Public MustInherit Class SentInfo
        Public MustOverride Sub SaveEmailSentInfo()

        Public Property Msg As Message
        Public Property NumberOfAttachments As Integer = 0
        Public Property IsSent As Boolean = False
        Public Property ErrorText As String = ""

        Public Sub New(ByVal Msg As Message)
            Me.Msg = Msg
        End Sub
    End Class
End Namespace
