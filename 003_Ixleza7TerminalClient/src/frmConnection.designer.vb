<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnection
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnection))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("Cert")
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnStorno = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.btnOk = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblJmeno = New Infragistics.Win.Misc.UltraLabel()
        Me.txtHeslo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtJmeno = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblHeslo = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtNazev = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSkupina = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkConsole = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkConnectDrives = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkConnectPrinters = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.tbPallete = New Infragistics.Win.UltraWinEditors.UltraTrackBar()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPalleteInfo = New Infragistics.Win.Misc.UltraLabel()
        Me.chkSmartSize = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkIxlezaSSL = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtCertifikat = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkFullScreen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkMultiMon = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkUserLogOff = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkRDGateway = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.btnRDPGatewaySettings = New Infragistics.Win.Misc.UltraButton()
        Me.Panel2.SuspendLayout()
        CType(Me.txtServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeslo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJmeno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNazev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSkupina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkConsole, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkConnectDrives, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkConnectPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPallete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSmartSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIxlezaSSL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCertifikat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMultiMon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUserLogOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRDGateway, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.Controls.Add(Me.btnStorno)
        Me.Panel2.Controls.Add(Me.UltraLabel1)
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Name = "Panel2"
        '
        'btnStorno
        '
        resources.ApplyResources(Me.btnStorno, "btnStorno")
        Me.btnStorno.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStorno.Name = "btnStorno"
        '
        'UltraLabel1
        '
        resources.ApplyResources(Me.UltraLabel1, "UltraLabel1")
        Appearance1.BackColor = System.Drawing.Color.DeepSkyBlue
        Appearance1.BackColor2 = System.Drawing.Color.SteelBlue
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        resources.ApplyResources(Appearance1, "Appearance1")
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.UltraLabel1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraLabel1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'UltraLabel3
        '
        resources.ApplyResources(Me.UltraLabel3, "UltraLabel3")
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Tag = ""
        '
        'txtServer
        '
        resources.ApplyResources(Me.txtServer, "txtServer")
        Appearance2.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance2, "Appearance2")
        Me.txtServer.Appearance = Appearance2
        Me.txtServer.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtServer.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtServer.MaxLength = 30
        Me.txtServer.Name = "txtServer"
        Me.txtServer.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblJmeno
        '
        resources.ApplyResources(Me.lblJmeno, "lblJmeno")
        Me.lblJmeno.Name = "lblJmeno"
        Me.lblJmeno.Tag = "<LS:4#>"
        '
        'txtHeslo
        '
        resources.ApplyResources(Me.txtHeslo, "txtHeslo")
        Appearance3.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance3, "Appearance3")
        Me.txtHeslo.Appearance = Appearance3
        Me.txtHeslo.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtHeslo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtHeslo.MaxLength = 30
        Me.txtHeslo.Name = "txtHeslo"
        Me.txtHeslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtHeslo.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtJmeno
        '
        resources.ApplyResources(Me.txtJmeno, "txtJmeno")
        Appearance4.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance4, "Appearance4")
        Me.txtJmeno.Appearance = Appearance4
        Me.txtJmeno.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtJmeno.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtJmeno.MaxLength = 30
        Me.txtJmeno.Name = "txtJmeno"
        Me.txtJmeno.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblHeslo
        '
        resources.ApplyResources(Me.lblHeslo, "lblHeslo")
        Me.lblHeslo.Name = "lblHeslo"
        Me.lblHeslo.Tag = ""
        '
        'UltraLabel2
        '
        resources.ApplyResources(Me.UltraLabel2, "UltraLabel2")
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Tag = ""
        '
        'txtNazev
        '
        resources.ApplyResources(Me.txtNazev, "txtNazev")
        Appearance5.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance5, "Appearance5")
        Me.txtNazev.Appearance = Appearance5
        Me.txtNazev.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtNazev.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtNazev.MaxLength = 30
        Me.txtNazev.Name = "txtNazev"
        Me.txtNazev.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel4
        '
        resources.ApplyResources(Me.UltraLabel4, "UltraLabel4")
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Tag = ""
        '
        'txtSkupina
        '
        resources.ApplyResources(Me.txtSkupina, "txtSkupina")
        Appearance6.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance6, "Appearance6")
        Me.txtSkupina.Appearance = Appearance6
        Me.txtSkupina.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtSkupina.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtSkupina.MaxLength = 30
        Me.txtSkupina.Name = "txtSkupina"
        Me.txtSkupina.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel5
        '
        resources.ApplyResources(Me.UltraLabel5, "UltraLabel5")
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Tag = ""
        '
        'txtPort
        '
        resources.ApplyResources(Me.txtPort, "txtPort")
        Appearance7.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance7, "Appearance7")
        Me.txtPort.Appearance = Appearance7
        Me.txtPort.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtPort.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtPort.MaxLength = 30
        Me.txtPort.Name = "txtPort"
        Appearance8.FontData.BoldAsString = resources.GetString("resource.BoldAsString")
        Appearance8.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString")
        Appearance8.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString")
        Appearance8.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString")
        Appearance8.ForeColor = System.Drawing.Color.Gray
        resources.ApplyResources(Appearance8, "Appearance8")
        Me.txtPort.NullTextAppearance = Appearance8
        Me.txtPort.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'chkConsole
        '
        resources.ApplyResources(Me.chkConsole, "chkConsole")
        Me.chkConsole.Name = "chkConsole"
        '
        'chkConnectDrives
        '
        resources.ApplyResources(Me.chkConnectDrives, "chkConnectDrives")
        Me.chkConnectDrives.Name = "chkConnectDrives"
        '
        'chkConnectPrinters
        '
        resources.ApplyResources(Me.chkConnectPrinters, "chkConnectPrinters")
        Me.chkConnectPrinters.Name = "chkConnectPrinters"
        '
        'tbPallete
        '
        resources.ApplyResources(Me.tbPallete, "tbPallete")
        Me.tbPallete.LargeChange = 1
        Me.tbPallete.MaxValue = 4
        Me.tbPallete.MidpointSettings.TrackOffset = 8
        Me.tbPallete.MinValue = 1
        Me.tbPallete.Name = "tbPallete"
        Me.tbPallete.TickmarkSettingsMajor.Visible = Infragistics.Win.DefaultableBoolean.[False]
        Me.tbPallete.TickmarkSettingsMinor.Location = Infragistics.Win.UltraWinEditors.TickmarkLocation.Far
        Me.tbPallete.TrackClickAction = Infragistics.Win.UltraWinEditors.TrackClickAction.CloseToMarker
        Me.tbPallete.Value = 3
        Me.tbPallete.ValueObject = 3
        Me.tbPallete.ViewStyle = Infragistics.Win.UltraWinEditors.TrackBarViewStyle.Standard
        '
        'UltraLabel6
        '
        resources.ApplyResources(Me.UltraLabel6, "UltraLabel6")
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Tag = ""
        '
        'lblPalleteInfo
        '
        resources.ApplyResources(Me.lblPalleteInfo, "lblPalleteInfo")
        Me.lblPalleteInfo.Name = "lblPalleteInfo"
        Me.lblPalleteInfo.Tag = ""
        '
        'chkSmartSize
        '
        resources.ApplyResources(Me.chkSmartSize, "chkSmartSize")
        Me.chkSmartSize.Name = "chkSmartSize"
        '
        'chkIxlezaSSL
        '
        resources.ApplyResources(Me.chkIxlezaSSL, "chkIxlezaSSL")
        Me.chkIxlezaSSL.Name = "chkIxlezaSSL"
        '
        'txtCertifikat
        '
        resources.ApplyResources(Me.txtCertifikat, "txtCertifikat")
        Appearance9.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance9, "Appearance9")
        Me.txtCertifikat.Appearance = Appearance9
        Me.txtCertifikat.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        resources.ApplyResources(EditorButton1, "EditorButton1")
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button
        EditorButton1.Key = "Cert"
        Me.txtCertifikat.ButtonsRight.Add(EditorButton1)
        Me.txtCertifikat.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005
        Me.txtCertifikat.MaxLength = 30
        Me.txtCertifikat.Name = "txtCertifikat"
        Me.txtCertifikat.ReadOnly = True
        Me.txtCertifikat.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'chkFullScreen
        '
        resources.ApplyResources(Me.chkFullScreen, "chkFullScreen")
        Me.chkFullScreen.Name = "chkFullScreen"
        '
        'chkMultiMon
        '
        resources.ApplyResources(Me.chkMultiMon, "chkMultiMon")
        Me.chkMultiMon.Name = "chkMultiMon"
        '
        'chkUserLogOff
        '
        resources.ApplyResources(Me.chkUserLogOff, "chkUserLogOff")
        Me.chkUserLogOff.Name = "chkUserLogOff"
        '
        'chkRDGateway
        '
        resources.ApplyResources(Me.chkRDGateway, "chkRDGateway")
        Me.chkRDGateway.Name = "chkRDGateway"
        '
        'btnRDPGatewaySettings
        '
        resources.ApplyResources(Me.btnRDPGatewaySettings, "btnRDPGatewaySettings")
        Me.btnRDPGatewaySettings.Name = "btnRDPGatewaySettings"
        '
        'frmConnection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnStorno
        Me.ControlBox = False
        Me.Controls.Add(Me.btnRDPGatewaySettings)
        Me.Controls.Add(Me.chkRDGateway)
        Me.Controls.Add(Me.chkUserLogOff)
        Me.Controls.Add(Me.chkMultiMon)
        Me.Controls.Add(Me.chkFullScreen)
        Me.Controls.Add(Me.txtCertifikat)
        Me.Controls.Add(Me.chkIxlezaSSL)
        Me.Controls.Add(Me.chkSmartSize)
        Me.Controls.Add(Me.lblPalleteInfo)
        Me.Controls.Add(Me.UltraLabel6)
        Me.Controls.Add(Me.tbPallete)
        Me.Controls.Add(Me.chkConnectPrinters)
        Me.Controls.Add(Me.chkConnectDrives)
        Me.Controls.Add(Me.chkConsole)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.txtSkupina)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.txtNazev)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lblJmeno)
        Me.Controls.Add(Me.txtHeslo)
        Me.Controls.Add(Me.txtJmeno)
        Me.Controls.Add(Me.lblHeslo)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmConnection"
        Me.Panel2.ResumeLayout(False)
        CType(Me.txtServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeslo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJmeno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNazev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSkupina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkConsole, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkConnectDrives, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkConnectPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPallete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSmartSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIxlezaSSL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCertifikat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMultiMon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUserLogOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRDGateway, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnStorno As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblJmeno As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtHeslo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtJmeno As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblHeslo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtNazev As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSkupina As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtPort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkConsole As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkConnectDrives As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkConnectPrinters As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents tbPallete As Infragistics.Win.UltraWinEditors.UltraTrackBar
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPalleteInfo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkSmartSize As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkIxlezaSSL As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents txtCertifikat As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkFullScreen As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkMultiMon As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkUserLogOff As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkRDGateway As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents btnRDPGatewaySettings As Infragistics.Win.Misc.UltraButton
End Class
