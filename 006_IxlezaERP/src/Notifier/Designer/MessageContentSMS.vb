' Content for the SMS channel, which takes no title, so the base always receives an empty one.
Namespace Notifier.Designer
    Public NotInheritable Class MessageContentSMS
        Inherits MessageContent
        Public Sub New(Enabled As Boolean, Text As String)
            MyBase.New(NotificationChannels.SMS, Enabled, Text, "")
        End Sub

        Public Overrides Sub Send()
            Throw New NotImplementedException
        End Sub
    End Class
End Namespace
