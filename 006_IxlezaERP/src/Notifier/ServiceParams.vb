' Holds the settings of the notification-sending task. They are grouped into sending switches,
' test mode, copy recipients and event selection. The ComponentModel attributes supply the Czech
' group name, label and description shown wherever these properties are edited. All values are
' plain properties with defaults, and they reach Service through ProcessNotifications.GetProcess.
Imports System.ComponentModel
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Communication.SMS

Namespace Notifier
Public Class ServiceParams
    Inherits TaskInfoConfiguration

    <Category("Nastavení odesílání")>
    <DisplayName("Odesílat emaily")>
    Public Property SendEmail As Boolean = True
    <Category("Nastavení odesílání")>
    <DisplayName("Odesílat SMS")>
    Public Property SendSMS As Boolean = True
    <Category("Nastavení odesílání")>
    <DisplayName("SMS rozhraní")>
    Public Property SMSService As SMSService = SMSService.BulkGate


    <Category("Testovací režim")>
    <DisplayName("Testovací režim aktivní")>
    Public Property DebugModeEnabled As Boolean = True
    <Category("Testovací režim")>
    <DisplayName("Emailová adresa příjemce v testovacím režimu")>
    Public Property DebugModeEmails As String = ""
    <Category("Testovací režim")>
    <DisplayName("Telefonní číslo příjemce v testovacím režimu")>
    Public Property DebugModePhoneNo As String = ""


    <Category("Odesílání kopií")>
    <DisplayName("Odesílat kopie notifikací")>
    Public Property SendCopyEnabled As Boolean = False
    <Category("Odesílání kopií")>
    <DisplayName("Emailová adresa příjemce kopie notifikace")>
    Public Property SendCopyEmails As String = ""
    <Category("Odesílání kopií")>
    <DisplayName("Telefonní číslo příjemce kopie notifikace")>
    Public Property SendCopyPhoneNo As String = ""


    <Category("Události")>
    <DisplayName("Notifikační profil")>
    <Description("Notifikační profil, který bude použit pokud nemá zákazník nastaven vlastní profil (jiný než výchozí)")>
    Public Property IDProfile As Integer = -1

    <Category("Události")>
    <DisplayName("Notifikovat jen poslední událost")>
    <Description("Bude notifikována pouze poslední událost, která ještě nebyla notifikována a předchozí události budou vynechány (výchozí nastavení).")>
    Public Property LastStatusOnly As Boolean = True

End Class
End Namespace
