' Email channel content. Email is not among the stripped channels, so its processed text keeps
' HTML while its title is stripped.
Namespace Notifier.Designer
    Public NotInheritable Class ServiceEmail
        Inherits MessageContent

        Public Sub New(Enabled As Boolean, Text As String, Title As String)
            MyBase.New(NotificationChannels.Email, Enabled, Text, Title)
        End Sub

        Public Overrides Sub Send()
            Throw New NotImplementedException
        End Sub
    End Class
End Namespace
