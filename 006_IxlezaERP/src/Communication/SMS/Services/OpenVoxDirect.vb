Imports System.Web
Imports Ixleza.ERP.Config.Global.Hardware.SMSServices
Imports NS = Ixleza.ElvaLia.Communication

Namespace Communication.SMS.Services
''' <summary>
''' Communication with OpenVox DirectGate via WebAPI.
''' </summary>
Public Class OpenVoxDirect
    Implements IDisposable

    ''' <summary>
    ''' Sends the message through the gateway web API.
    ''' </summary>
    Public Function Send(ByVal msg As SMS.Message) As SMS.Response
        ' Never throws: any failure, including a configuration read, returns ServiceError with the
        ' exception message.
        Dim response As New SMS.Response
        Try
            Dim AddParam As String = ""
            Dim AddParamPriceHolder As String = ""
            Dim AddParamOverride As String = Config.Configuration(Of OpenVoxGSMGatewy).O.APIAdditionalParameters.Trim
            ' AddParamPriceHolder is always empty here, so the configured APIAdditionalParameters
            ' are used when present.
            If AddParamPriceHolder.Length > 0 Then
                AddParam = AddParamPriceHolder
            ElseIf AddParamOverride.Length > 0 Then
                AddParam = AddParamOverride
            End If

            ' The parameters are appended as they stand, so they must begin with "&", e.g.
            ' "&name=value". Only Phone is sent, not Prefix; login, password, phone and text are
            ' trimmed and URL-encoded.
            Dim requ As System.Net.WebRequest = System.Net.WebRequest.Create(Config.Configuration(Of OpenVoxGSMGatewy).O.APIHTTPUrl & "/sendsms?username=" & HttpUtility.UrlEncode(Config.Configuration(Of OpenVoxGSMGatewy).O.APISMSLogin.Trim) & "&password=" & HttpUtility.UrlEncode(Config.Configuration(Of OpenVoxGSMGatewy).O.APISMSPassword.Trim) & "&phonenumber=" & HttpUtility.UrlEncode(msg.Phone.Trim) & "&message=" & HttpUtility.UrlEncode(msg.Text.Trim) & "&report=NO" & AddParam.Trim)
            ' The response body is not read: any response that does not throw counts as Sent.
            requ.GetResponse().Close()
            response.StatusCode = NS.SMSGateResponseCode.Sent
        Catch ex As Exception
            response.StatusCode = NS.SMSGateResponseCode.ServiceError
            response.ErrorDetails = ex.Message.ToString()
        End Try
        Return response
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean     ' To detect redundant calls

    ''' <summary>
    ''' Holds no resources; Dispose only sets the flag, which lets callers use Using.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If
            disposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
