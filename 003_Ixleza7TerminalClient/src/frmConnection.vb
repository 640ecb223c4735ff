' Edits a TerminalConnectionSetting in a dialog. The constructor copies the setting into the
' controls with Nacist, then SetTlacitka sets which controls are enabled. The SSL-tunnel and
' RD-gateway check boxes switch each other off. FormClosing writes the controls back with Ulozit
' only when the dialog result is OK. Gateway values are the exception: they are written straight
' into the setting as soon as the gateway sub-dialog returns OK.
Imports Infragistics.Win.UltraWinEditors
Imports IXLEZA.SSLTunnel.Win.Certificates

Public Class frmConnection
  Private iSetting As TerminalConnectionSetting
  ''' <summary>
  ''' Stays False while Nacist fills the controls, so CheckedChanged events raised during loading
  ''' make SetTlacitka do nothing. Nacist sets it True at its end, and the constructor then calls
  ''' SetTlacitka once.
  ''' </summary>
  Private iFrmLoaded As Boolean = False
  Public ReadOnly Property TerminalSetting() As TerminalConnectionSetting
    Get
      Return iSetting
    End Get
  End Property

  Public Sub New(ByVal Setting As TerminalConnectionSetting)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.iSetting = Setting

    Me.Nacist()
    Me.SetTlacitka()
  End Sub

  Private Sub Nacist()
    Me.txtSkupina.Text = iSetting.Group
    Me.txtNazev.Text = iSetting.Name
    Me.txtServer.Text = iSetting.Server
    Me.txtJmeno.Text = iSetting.User
    Me.txtHeslo.Text = iSetting.Pwd
    Me.txtPort.Text = iSetting.Port
    Me.chkConnectDrives.Checked = iSetting.Drives
    Me.chkConnectPrinters.Checked = iSetting.Printers
    ' The setting holds colour depth in bits and the track bar holds it in steps of 8. For
    ' example, 24 bits loads as 3 here, and Ulozit turns 3 back into 24.
    Me.tbPallete.Value = iSetting.ColorPallete / 8
    Me.chkConsole.Checked = iSetting.ConsoleUser
    Me.chkSmartSize.Checked = iSetting.SmartSize
    Me.chkRDGateway.Checked = iSetting.UseRDGateway

    Me.txtCertifikat.Text = iSetting.ConnectionCertFileName
    Me.chkIxlezaSSL.Checked = iSetting.ConnectionUseIxlezaSSL
    Me.chkFullScreen.Checked = iSetting.ConnectionFullScreen
    Me.chkMultiMon.Checked = iSetting.ConnectionMultiMon
    Me.chkUserLogOff.Checked = iSetting.ConnectionUserLogOut

    ' Calls the handler directly so the label is filled even when assigning Value above raised no
    ' ValueChanged, as happens when the value is unchanged.
    Me.tbPallete_ValueChanged(New System.Object(), New System.EventArgs())

    iFrmLoaded = True
  End Sub

  Private Sub Ulozit()
    iSetting.Group = Me.txtSkupina.Text
    iSetting.Name = Me.txtNazev.Text
    iSetting.Server = Me.txtServer.Text
    iSetting.User = Me.txtJmeno.Text
    iSetting.Pwd = Me.txtHeslo.Text
    ' Val reads leading digits and gives 0 for non-numeric text. For example, "3389x" saves 3389
    ' and "abc" saves 0.
    iSetting.Port = Val(Me.txtPort.Text)
    iSetting.Drives = Me.chkConnectDrives.Checked
    iSetting.Printers = Me.chkConnectPrinters.Checked
    iSetting.ColorPallete = Me.tbPallete.Value * 8
    iSetting.ConsoleUser = Me.chkConsole.Checked
    iSetting.SmartSize = Me.chkSmartSize.Checked
    iSetting.UseRDGateway = Me.chkRDGateway.Checked

    iSetting.ConnectionCertFileName = Me.txtCertifikat.Text
    iSetting.ConnectionUseIxlezaSSL = Me.chkIxlezaSSL.Checked
    iSetting.ConnectionFullScreen = Me.chkFullScreen.Checked
    iSetting.ConnectionMultiMon = Me.chkMultiMon.Checked
    iSetting.ConnectionUserLogOut = Me.chkUserLogOff.Checked
  End Sub

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    ' While the SSL tunnel is checked, OK is refused if no certificate file is chosen. The message
    ' is in Czech or English depending on GlobalSettings.IsCzechOS. Returning leaves DialogResult
    ' unset, so the form stays open and nothing is saved.
    If Me.chkIxlezaSSL.Checked And (Me.txtCertifikat.Text.Length = 0) Then
      If GlobalSettings.IsCzechOS Then
        MsgBox("Vyberte SSL certifikát!")
      Else
        MsgBox("Select SSL certificate!")
      End If
      Return
    End If

    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub btnStorno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStorno.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  ''' <summary>
  ''' Any close, including the window's close box, passes through here, but only a close with
  ''' DialogResult OK copies the controls back into the setting.
  ''' </summary>
  Private Sub frmConnection_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
      Ulozit()
    End If
  End Sub

  Private Sub tbPallete_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPallete.ValueChanged
    Me.lblPalleteInfo.Text = (Me.tbPallete.Value * 8) & " bit"
  End Sub

  Private Sub txtCertifikat_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtCertifikat.EditorButtonClick
    Select Case e.Button.Key

      Case "Cert"
        ' On a successful import the returned file name goes into the text box. An error shows its
        ' text. Any other status leaves the box unchanged.
        Dim Response As StoreCertificateResponse = StoreCertificate("NTC", "")
        If Response.Status = StoreCertificateStatus.CertificateImportSuccess Then
          Me.txtCertifikat.Text = Response.Filename
        ElseIf Response.Status = StoreCertificateStatus.Err Then
          MsgBox(Response.ErrorText, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End If

    End Select
  End Sub

  Private Sub chkIxlezaSSL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIxlezaSSL.CheckedChanged
    If (Me.chkIxlezaSSL.Checked) Then
      ' Unchecking the gateway box raises its own CheckedChanged, which runs SetTlacitka as well.
      Me.chkRDGateway.Checked = False
    End If

    SetTlacitka()
  End Sub

  Private Sub SetTlacitka()
    If (iFrmLoaded) Then
      If (Me.chkIxlezaSSL.Checked) Then
        Me.txtCertifikat.Enabled = True
        ' Swaps only the default ports: 3389 becomes 53389 when the tunnel is on, and 53389
        ' becomes 3389 when it is off. Any other port is left alone. Appending "" keeps Val from
        ' receiving Nothing.
        If (Val(Me.txtPort.Text & "") = 3389) Then Me.txtPort.Text = "53389"
      Else
        Me.txtCertifikat.Enabled = False
        If (Val(Me.txtPort.Text & "") = 53389) Then Me.txtPort.Text = "3389"
      End If

      ' Multi-monitor can only be changed while full screen is checked.
      If (Me.chkFullScreen.Checked) Then
        Me.chkMultiMon.Enabled = True
      Else
        Me.chkMultiMon.Enabled = False
      End If

      If Me.chkRDGateway.Checked Then
        Me.btnRDPGatewaySettings.Enabled = True
      Else
        Me.btnRDPGatewaySettings.Enabled = False
      End If
    End If
  End Sub

  Private Sub chkFullScreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFullScreen.CheckedChanged
    SetTlacitka()
  End Sub

  Private Sub chkRDGateway_CheckedChanged(sender As Object, e As EventArgs) Handles chkRDGateway.CheckedChanged
    If (Me.chkRDGateway.Checked) Then
      Me.chkIxlezaSSL.Checked = False
    End If

    SetTlacitka()
  End Sub

  Private Sub btnRDPGatewaySettings_Click(sender As Object, e As EventArgs) Handles btnRDPGatewaySettings.Click
    Try
      ' The gateway values come from this dialog's setting and are stored back on the sub-dialog's
      ' OK. They stay stored even if this form is later cancelled. Any exception thrown here is
      ' caught and discarded.
      Using frmRDP As New frmRDGateway(iSetting.Gateway, iSetting.GatewayPort, iSetting.GatewayUser, iSetting.GatewayPWD, iSetting.GatewayUseUserLogin)
        If frmRDP.ShowDialog = DialogResult.OK Then
          iSetting.Gateway = frmRDP.GatewayServer
          iSetting.GatewayPort = frmRDP.GatewayPort
          iSetting.GatewayUser = frmRDP.GatewayLogin
          iSetting.GatewayPWD = frmRDP.GatewayPassword
          iSetting.GatewayUseUserLogin = frmRDP.GatewayUseUserLogin
        End If
      End Using
    Catch ex As Exception
    End Try
  End Sub
End Class
