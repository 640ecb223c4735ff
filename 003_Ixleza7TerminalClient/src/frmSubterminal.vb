''' <summary>
''' Session window of one connection. It hosts the Remote Desktop client control, sets it up from
''' the connection setting when Connect is called, and reports each change of the session's state
''' through StateChanged (Connecting, Online, Offline). The window closes when the session ends.
''' </summary>
Public Class frmSubterminal
    Inherits System.Windows.Forms.Form

    Private iSetting As TerminalConnectionSetting
    Private WithEvents rdp As AxMSTSCLib.AxMsRdpClient9NotSafeForScripting

    Public Event StateChanged(ByVal c As TerminalConnectionSetting)

    Public Sub New(ByVal Setting As TerminalConnectionSetting, ByVal Tools As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        iSetting = Setting
        rdp = New AxMSTSCLib.AxMsRdpClient9NotSafeForScripting With {.Dock = DockStyle.Fill}
        Me.Controls.Add(rdp)
        Me.Text = Setting.Name
        Me.ClientSize = New Size(1024, 768)
    End Sub

    Public ReadOnly Property Setting() As TerminalConnectionSetting
        Get
            Return iSetting
        End Get
    End Property

    Public Property FullScreen() As Boolean
        Get
            Return rdp.FullScreen
        End Get
        Set(ByVal value As Boolean)
            rdp.FullScreen = value
            If value Then Me.WindowState = FormWindowState.Maximized
        End Set
    End Property

    ''' <summary>
    ''' Hands the setting to the client control and starts the session. Its states arrive later
    ''' through the control's events.
    ''' </summary>
    Public Sub Connect()
        With rdp
            .Server = iSetting.Server
            .UserName = iSetting.User
            .AdvancedSettings9.ClearTextPassword = iSetting.Pwd
            .AdvancedSettings9.RDPPort = iSetting.Port
            .AdvancedSettings9.RedirectDrives = iSetting.Drives
            .AdvancedSettings9.RedirectPrinters = iSetting.Printers
            .AdvancedSettings9.SmartSizing = iSetting.SmartSize
            .AdvancedSettings9.ConnectToAdministerServer = iSetting.ConsoleUser
            .ColorDepth = iSetting.ColorPallete
            If iSetting.UseRDGateway AndAlso iSetting.Gateway.Length > 0 Then
                .TransportSettings2.GatewayHostname = iSetting.Gateway & ":" & iSetting.GatewayPort
                .TransportSettings2.GatewayUsageMethod = 1
                .TransportSettings2.GatewayProfileUsageMethod = 1
                If iSetting.GatewayUseUserLogin Then
                    .TransportSettings2.GatewayCredSharing = 1
                Else
                    .TransportSettings2.GatewayUsername = iSetting.GatewayUser
                    .TransportSettings2.GatewayPassword = iSetting.GatewayPWD
                End If
            End If
        End With
        Me.FullScreen = iSetting.ConnectionFullScreen
        rdp.Connect()
    End Sub

    Private Sub SetState(ByVal s As TerminalConnectionSetting.ConnectionStatusList)
        If iSetting.ConnectionStatus = s Then Return
        iSetting.ConnectionStatus = s
        RaiseEvent StateChanged(iSetting)
    End Sub

    Private Sub rdp_OnConnecting(sender As Object, e As EventArgs) Handles rdp.OnConnecting
        SetState(TerminalConnectionSetting.ConnectionStatusList.Connecting)
    End Sub

    Private Sub rdp_OnConnected(sender As Object, e As EventArgs) Handles rdp.OnConnected
        SetState(TerminalConnectionSetting.ConnectionStatusList.Online)
    End Sub

    Private Sub rdp_OnDisconnected(sender As Object, e As AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEvent) Handles rdp.OnDisconnected
        SetState(TerminalConnectionSetting.ConnectionStatusList.Offline)
        If Not Me.IsDisposed Then Me.Close()
    End Sub

    ''' <summary>Offline follows later, when the control reports the disconnection.</summary>
    Private Sub frmSubterminal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        rdp.Disconnect()
    End Sub
End Class
