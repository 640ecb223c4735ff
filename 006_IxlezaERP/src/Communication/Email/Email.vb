' Sends an ElvaLia email message after applying ERP configuration. Both SendMessage overloads fill
' in a missing sender, redirect the message in debug mode, attach a SentInfo built from the
' message and then call the inherited Send. The one-argument overload sends with Normal priority.
Imports System.Net.Mail
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia.Communication

Namespace Communication.Email
Public Class Email
    Inherits ElvaLia.Communication.Email.Email

    Overloads Shared Function SendMessage(Msg As ElvaLia.Communication.Email.Message) As Boolean
        Dim mail As New Email
        ' An existing sender is kept. The fallback account is looked up by the current session's
        ' IDStredisko, so the session must already be set up.
        If Msg.Sender Is Nothing Then Msg.Sender = Config.Global.Communication.Email.O(Session.Info.IDStredisko).ClientAccount.SMTPByPreference
        If Config.Global.Development.Options.O.DebugModeAllEmailsSendToPresetEmailAddress = True Then
            Msg.Recipient = Config.Global.Development.Options.O.DebugModePresetEmailAddress
            ' Clearing the copy field along with replacing the recipient means only the preset
            ' address receives the message.
            Msg.RecipientCopy = ""
        End If
        ' SentInfo is built after any redirection, so it records the preset address rather than
        ' the original recipient.
        mail.SentInfo = New SentInfo(Msg)
        Return mail.Send(Msg, MailPriority.Normal)
    End Function
    Overloads Shared Function SendMessage(Msg As ElvaLia.Communication.Email.Message, Priority As MailPriority) As Boolean
        Dim mail As New Email
        If Msg.Sender Is Nothing Then Msg.Sender = Config.Global.Communication.Email.O(Session.Info.IDStredisko).ClientAccount.SMTPByPreference
        If Config.Global.Development.Options.O.DebugModeAllEmailsSendToPresetEmailAddress = True Then
            Msg.Recipient = Config.Global.Development.Options.O.DebugModePresetEmailAddress
            Msg.RecipientCopy = ""
        End If
        mail.SentInfo = New SentInfo(Msg)
        Return mail.Send(Msg, Priority)
    End Function

    Sub New()

    End Sub

End Class
End Namespace
