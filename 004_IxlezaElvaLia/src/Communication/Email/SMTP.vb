' Abstract holder of SMTP connection settings: server, port, login, password, sender address and
' SSL/STARTTLS flags, each overridable by derived classes.
Namespace Communication.Email
    Public MustInherit Class SMTP
        Public Overridable Property SMTPServer As String
        Public Overridable Property SMTPServerPort As Integer
        Public Overridable Property SMTPServerLogin As String
        Public Overridable Property SMTPServerPass As String
        Public Overridable Property SMTPServerMailFrom As String
        Public Overridable Property SMTPUseSSL As Boolean
        Public Overridable Property SMTPStartTLS As Boolean
    End Class
End Namespace
