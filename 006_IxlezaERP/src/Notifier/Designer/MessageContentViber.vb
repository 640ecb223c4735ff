' Content bound to the Viber channel; it passes text and title unchanged to the base, whose
' ProcessText strips HTML for Viber.
Namespace Notifier.Designer
    Public NotInheritable Class MessageContentViber
        Inherits MessageContent
        Public Sub New(Enabled As Boolean, Text As String, Title As String)
            MyBase.New(NotificationChannels.Viber, Enabled, Text, Title)
        End Sub

        Public Overrides Sub Send()
            Throw New NotImplementedException
        End Sub
    End Class
End Namespace
