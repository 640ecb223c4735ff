''' <summary>
''' Dialog for editing remote desktop gateway settings: the constructor loads the given server,
''' port, login, password and use-user-login flag into the controls, and OK copies the edited values
''' into private fields behind the read-only properties. Those properties keep their defaults (empty
''' strings, port 54333, False) unless OK is clicked, so callers should read them only after a
''' DialogResult of OK. Cancel only closes the form.
''' </summary>
Public Class frmRDGateway

    ''' <summary>
    ''' Stays False while the constructor fills the controls, so a CheckedChanged raised by setting
    ''' the checkbox does nothing; SetTlacitka is then called once the flag is True.
    ''' </summary>
    Dim iFRMLoaded As Boolean = False
    Private iGatewayServer As String = ""
    Public ReadOnly Property GatewayServer() As String
        Get
            Return Me.iGatewayServer
        End Get
    End Property
    Private iGatewayPort As Integer = 54333
    Public ReadOnly Property GatewayPort() As Integer
        Get
            Return Me.iGatewayPort
        End Get
    End Property
    Private iGatewayLogin As String = ""
    Public ReadOnly Property GatewayLogin() As String
        Get
            Return Me.iGatewayLogin
        End Get
    End Property
    Private iGatewayPassword As String = ""
    Public ReadOnly Property GatewayPassword() As String
        Get
            Return Me.iGatewayPassword
        End Get
    End Property
    Private iGatewayUseUserLogin As Boolean = False
    Public ReadOnly Property GatewayUseUserLogin() As Boolean
        Get
            Return Me.iGatewayUseUserLogin
        End Get
    End Property

    Public Sub New(ByVal _GatewayServer As String, ByVal _GatewayPort As Integer, ByVal _GatewayLogin As String, ByVal _GatewayPassword As String, ByVal _GatewayUseUserLogin As Boolean)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtGatewayServer.Text = _GatewayServer
        ' The Integer port is converted implicitly to text here.
        Me.txtGatewayPort.Text = _GatewayPort
        Me.txtGatewayJmeno.Text = _GatewayLogin
        Me.txtGatewayHeslo.Text = _GatewayPassword
        Me.chkUseUserLogin.Checked = _GatewayUseUserLogin
        Me.iFRMLoaded = True
        Me.SetTlacitka()

    End Sub

    Private Sub SetTlacitka()
        If Me.iFRMLoaded Then
            ' Disabling the boxes does not clear them; OK still reads their text.
            If Me.chkUseUserLogin.Checked Then
                Me.txtGatewayJmeno.Enabled = False
                Me.txtGatewayHeslo.Enabled = False
            Else
                Me.txtGatewayJmeno.Enabled = True
                Me.txtGatewayHeslo.Enabled = True
            End If
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.iGatewayServer = Trim(Me.txtGatewayServer.Text)
        ' Val reads only a leading number, so "443x" gives 443 and text with no leading digits
        ' gives 0.
        Me.iGatewayPort = Val(Me.txtGatewayPort.Text)
        Me.iGatewayLogin = Trim(Me.txtGatewayJmeno.Text)
        ' The password is kept untrimmed, unlike server and login, so spaces inside it are
        ' preserved.
        Me.iGatewayPassword = Me.txtGatewayHeslo.Text
        Me.iGatewayUseUserLogin = Me.chkUseUserLogin.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnStorno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStorno.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub chkUseUserLogin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseUserLogin.CheckedChanged
        Me.SetTlacitka()
    End Sub
End Class
