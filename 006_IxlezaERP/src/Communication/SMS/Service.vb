' Sends SMS through whichever gateway is selected. The constructor gives the base class the
' SMSGate settings and the headquarters phone prefix, and stores the chosen service. Send creates
' a new gateway object of that kind for each message, returns its response and disposes the
' gateway.
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ElvaLia.Communication

Namespace Communication.SMS
Public Class Service
    Inherits ElvaLia.Communication.SMS.SMSGate
    ''' <summary>
    ''' Service to be used for SMS sending.
    ''' </summary>
    ''' <returns></returns>
    Public Property SMSService As SMSService = SMSService.BulkGate
    Sub New(Service As SMSService)
        ' These base settings are set here, but Send hands every message to a separate gateway
        ' object.
        MyBase.New(
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.AppToken,
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.AppID,
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.SenderName,
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.SenderID,
                DirectCast(Company.Headquarters.CountryInfo, ElvaLia.Culture.CountryInfoAttribute).PhonePrefix
            )
        Me.SMSService = Service
    End Sub
    Public Function Send(msg As Message) As Response
        ' SMSService is a public settable property, so changing it after construction redirects
        ' later sends.
        Select Case SMSService
            Case SMSService.BulkGate
                Using gate As New Services.BulkGate
                    Return gate.Send(msg)
                End Using
            Case SMSService.OpenVoxGate
                Using gate As New Services.OpenVoxSpooler
                    Return gate.Send(msg)
                End Using
            Case SMSService.OpenVoxDirect
                Using gate As New Services.OpenVoxDirect
                    Return gate.Send(msg)
                End Using
            Case Else
                ' Any value outside the three handled ones throws instead of returning a response.
                Throw New Exception("SMS service not defined.")
        End Select
    End Function

End Class
End Namespace
