' Stand-in for the Windows Remote Desktop client control (AxMSTSCLib.AxMsRdpClient9NotSafeForScripting
' from AxInterop.MSTSCLib). It speaks no RDP and draws no remote screen: Connect opens a TCP
' connection to the server and port (or to the gateway when one is set) and raises OnConnecting,
' OnConnected and OnDisconnected from what that connection does, on the control's own thread.
Imports System.Net.Sockets

Namespace AxMSTSCLib

    Public Class IMsTscAxEvents_OnDisconnectedEvent
    End Class

    Public Delegate Sub IMsTscAxEvents_OnDisconnectedEventHandler(ByVal sender As Object, ByVal e As IMsTscAxEvents_OnDisconnectedEvent)

    ''' <summary>The members of IMsRdpClientAdvancedSettings that the session window sets.</summary>
    Public Class MsRdpClientAdvancedSettings
        Public Property RDPPort As Integer = 3389
        Public Property ClearTextPassword As String = ""
        Public Property RedirectDrives As Boolean
        Public Property RedirectPrinters As Boolean
        Public Property SmartSizing As Boolean
        Public Property ConnectToAdministerServer As Boolean
    End Class

    ''' <summary>The members of IMsRdpClientTransportSettings2 that the session window sets.</summary>
    Public Class MsRdpClientTransportSettings
        ''' <summary>Gateway host, optionally with ":port" (443 when none is given).</summary>
        Public Property GatewayHostname As String = ""
        ''' <summary>0 = no gateway, 1 = always through the gateway (TSC_PROXY_MODE_DIRECT).</summary>
        Public Property GatewayUsageMethod As Integer
        Public Property GatewayProfileUsageMethod As Integer
        ''' <summary>1 = the gateway takes the session's own login.</summary>
        Public Property GatewayCredSharing As Integer
        Public Property GatewayUsername As String = ""
        Public Property GatewayPassword As String = ""
    End Class

    Public Class AxMsRdpClient9NotSafeForScripting
        Inherits Control

        Public Event OnConnecting As EventHandler
        Public Event OnConnected As EventHandler
        Public Event OnDisconnected As IMsTscAxEvents_OnDisconnectedEventHandler

        Public Property Server As String = ""
        Public Property UserName As String = ""
        Public Property ColorDepth As Integer = 24
        Public Property FullScreen As Boolean
        Public ReadOnly Property AdvancedSettings9 As New MsRdpClientAdvancedSettings
        Public ReadOnly Property TransportSettings2 As New MsRdpClientTransportSettings

        ' The TCP connection of the running session; Nothing when there is none. Each callback
        ' checks that its connection is still this one, so a finished session reports nothing more.
        Private iClient As TcpClient

        Public Sub New()
            Me.BackColor = System.Drawing.Color.Black
        End Sub

        Public Sub Connect()
            Dim host As String = Server
            Dim port As Integer = AdvancedSettings9.RDPPort
            If TransportSettings2.GatewayUsageMethod = 1 AndAlso TransportSettings2.GatewayHostname <> "" Then
                Dim parts = TransportSettings2.GatewayHostname.Split(":"c)
                host = parts(0)
                port = If(parts.Length > 1, CInt(parts(1)), 443)
            End If

            If Not IsHandleCreated Then CreateHandle()
            Dim c As New TcpClient()
            iClient = c
            Report(c, Sub() RaiseEvent OnConnecting(Me, EventArgs.Empty))
            c.ConnectAsync(host, port).ContinueWith(
                Sub(t)
                    If t.Exception IsNot Nothing Then
                        Finish(c)
                        Return
                    End If
                    Report(c, Sub() RaiseEvent OnConnected(Me, EventArgs.Empty))
                    ' The session lasts until the server closes the connection.
                    Dim buf(4095) As Byte
                    Try
                        Do While c.GetStream().Read(buf, 0, buf.Length) > 0
                        Loop
                    Catch
                    End Try
                    Finish(c)
                End Sub)
        End Sub

        ''' <summary>Closes the connection; OnDisconnected follows, as with the real control.</summary>
        Public Sub Disconnect()
            Dim c = iClient
            If c Is Nothing Then Return
            Finish(c)
        End Sub

        Private Sub Finish(ByVal c As TcpClient)
            If Threading.Interlocked.CompareExchange(iClient, Nothing, c) IsNot c Then Return
            c.Close()
            Report(Nothing, Sub() RaiseEvent OnDisconnected(Me, New IMsTscAxEvents_OnDisconnectedEvent))
        End Sub

        ''' <summary>Raises an event later on the control's thread, if the session c still runs.</summary>
        Private Sub Report(ByVal c As TcpClient, ByVal raise As Action)
            Try
                BeginInvoke(Sub()
                                If c Is Nothing OrElse iClient Is c Then raise()
                            End Sub)
            Catch ex As InvalidOperationException
                ' The control is gone: nobody is left to tell.
            End Try
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Disconnect()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
