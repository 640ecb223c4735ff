Imports Ixleza.ElvaLia.Communication.SMSGate

Namespace Communication.SMS.Services
    Public NotInheritable Class OpenVoxSpooler
        Implements IDisposable

        Public Function Send(msg As Ixleza.ERP.Communication.SMS.Message) As Response
            Dim response As New Response
            Dim OpenVox As ERP.Config.Global.Hardware.SMSServices.OpenVoxGSMGatewy

            Try
                OpenVox = ERP.Config.Configuration(Of ERP.Config.Global.Hardware.SMSServices.OpenVoxGSMGatewy).O

                Dim OpenVoxParams As String = OpenVox.APIAdditionalParameters.Trim
                ' Trim throws on a Nothing phone, text or parameter string, so such input ends in
                ' the Catch below and returns Error without spooling.
                SaveSMSToSpooler(msg.Phone.Trim, msg.Text.Trim, OpenVoxParams)

                With response
                    ' Database failures are logged inside SaveSMSToSpooler and rethrown to the
                    ' Catch below, so Submitted is returned only when the insert succeeds.
                    .StatusCode = Ixleza.ElvaLia.Communication.SMSGateResponseCode.Submitted
                End With
            Catch ex As Exception
                With response
                    .StatusCode = Ixleza.ElvaLia.Communication.SMSGateResponseCode.Error
                    .ErrorDetails = ex.Message.ToString
                End With
            End Try

            Return response
        End Function

        ''' <summary>
        ''' Exceptions are logged and rethrown, so callers can tell a failed insert from a
        ''' stored one.
        ''' </summary>
        Private Sub SaveSMSToSpooler(Recipients As String, Message As String, OpenVoxParams As String)
            Try
                Using SC As New ElvaLia.SQLClient.SQLCommand
                    SC.CommandText = "INSERT INTO NETCOM_SMSSpooler (Recipients,Message,OpenVoxParams) VALUES (@Recipients,@Message, @OpenVoxParams) "
                    SC.Parameters.AddWithValue("Recipients", Recipients)
                    SC.Parameters.AddWithValue("Message", Message)
                    SC.Parameters.AddWithValue("OpenVoxParams", OpenVoxParams)
                    SC.ExecuteNonQuery()
                End Using

                ' Reached only when the insert did not throw, so the event is raised once per
                ' stored row.
                Beacon.Controler.UIPublic.AddEvent(Beacon.Events.OpenVoxSMSSpooled)
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Throw
            End Try
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Private Sub Dispose(disposing As Boolean)
            ' Guards against repeated Dispose calls; this class holds no resources to release.
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.disposedValue = True
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
End Namespace
