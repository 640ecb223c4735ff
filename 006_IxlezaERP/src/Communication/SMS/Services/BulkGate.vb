' Sends SMS through the inherited SMSGate, configured with the same SMSGate settings and
' headquarters phone prefix as Service. Send passes the message's prefix, phone and text to
' SendMessage and copies the status code and error details into an ERP Response.
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ElvaLia.Communication
Imports Service = Ixleza.ERP.Communication.SMS

Namespace Communication.SMS.Services
Public Class BulkGate
        Inherits ElvaLia.Communication.SMS.SMSGate

        Sub New()
            MyBase.New(
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.AppToken,
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.AppID,
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.SenderName,
                Config.Configuration(Of Config.Global.Communication.SMSGate).O.SenderID,
                DirectCast(Company.Headquarters.CountryInfo, ElvaLia.Culture.CountryInfoAttribute).PhonePrefix
            )
        End Sub

        ''' <summary>
        ''' Sends message to Slave device for sending the SMS.
        ''' </summary>
        ''' <param name="msg">Messaget to be sent.</param>
        Public Function Send(ByVal msg As SMS.Message) As SMS.Response
            ' Exceptions from SendMessage are not caught here and pass up through Service.Send to
            ' its caller.
            Dim idc = MyBase.SendMessage(msg.Prefix, msg.Phone, msg.Text)
            Return New Response With {
                    .StatusCode = idc.StatusCode,
                    .ErrorDetails = idc.ErrorDetails
                }
        End Function

    End Class
End Namespace
