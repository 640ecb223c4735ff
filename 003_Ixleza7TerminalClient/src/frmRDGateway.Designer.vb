<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRDGateway
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRDGateway))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnStorno = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.btnOk = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtGatewayPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtGatewayServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtGatewayHeslo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtGatewayJmeno = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkUseUserLogin = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Panel2.SuspendLayout()
        CType(Me.txtGatewayPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGatewayServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGatewayHeslo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGatewayJmeno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseUserLogin, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Appearance1.BackGradientStyle = CType(6, Infragistics.Win.GradientStyle)
        resources.ApplyResources(Appearance1, "Appearance1")
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
        Me.UltraLabel1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraLabel1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'UltraLabel7
        '
        resources.ApplyResources(Me.UltraLabel7, "UltraLabel7")
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Tag = ""
        '
        'UltraLabel9
        '
        resources.ApplyResources(Me.UltraLabel9, "UltraLabel9")
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Tag = ""
        '
        'txtGatewayPort
        '
        resources.ApplyResources(Me.txtGatewayPort, "txtGatewayPort")
        Appearance2.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance2, "Appearance2")
        Me.txtGatewayPort.Appearance = Appearance2
        Me.txtGatewayPort.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtGatewayPort.DisplayStyle = CType(5, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.txtGatewayPort.MaxLength = 30
        Me.txtGatewayPort.Name = "txtGatewayPort"
        Appearance3.FontData.BoldAsString = resources.GetString("resource.BoldAsString")
        Appearance3.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString")
        Appearance3.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString")
        Appearance3.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString")
        Appearance3.ForeColor = System.Drawing.Color.Gray
        resources.ApplyResources(Appearance3, "Appearance3")
        Me.txtGatewayPort.NullTextAppearance = Appearance3
        Me.txtGatewayPort.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtGatewayServer
        '
        resources.ApplyResources(Me.txtGatewayServer, "txtGatewayServer")
        Appearance4.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance4, "Appearance4")
        Me.txtGatewayServer.Appearance = Appearance4
        Me.txtGatewayServer.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtGatewayServer.DisplayStyle = CType(5, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.txtGatewayServer.MaxLength = 30
        Me.txtGatewayServer.Name = "txtGatewayServer"
        Me.txtGatewayServer.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel10
        '
        resources.ApplyResources(Me.UltraLabel10, "UltraLabel10")
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Tag = "<LS:4#>"
        '
        'txtGatewayHeslo
        '
        resources.ApplyResources(Me.txtGatewayHeslo, "txtGatewayHeslo")
        Appearance5.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance5, "Appearance5")
        Me.txtGatewayHeslo.Appearance = Appearance5
        Me.txtGatewayHeslo.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtGatewayHeslo.DisplayStyle = CType(5, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.txtGatewayHeslo.MaxLength = 30
        Me.txtGatewayHeslo.Name = "txtGatewayHeslo"
        Me.txtGatewayHeslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtGatewayHeslo.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtGatewayJmeno
        '
        resources.ApplyResources(Me.txtGatewayJmeno, "txtGatewayJmeno")
        Appearance6.BorderColor = System.Drawing.Color.Silver
        resources.ApplyResources(Appearance6, "Appearance6")
        Me.txtGatewayJmeno.Appearance = Appearance6
        Me.txtGatewayJmeno.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.txtGatewayJmeno.DisplayStyle = CType(5, Infragistics.Win.EmbeddableElementDisplayStyle)
        Me.txtGatewayJmeno.MaxLength = 30
        Me.txtGatewayJmeno.Name = "txtGatewayJmeno"
        Me.txtGatewayJmeno.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel11
        '
        resources.ApplyResources(Me.UltraLabel11, "UltraLabel11")
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Tag = ""
        '
        'chkUseUserLogin
        '
        resources.ApplyResources(Me.chkUseUserLogin, "chkUseUserLogin")
        Me.chkUseUserLogin.Name = "chkUseUserLogin"
        '
        'frmRDGateway
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnStorno
        Me.Controls.Add(Me.chkUseUserLogin)
        Me.Controls.Add(Me.UltraLabel10)
        Me.Controls.Add(Me.txtGatewayHeslo)
        Me.Controls.Add(Me.txtGatewayJmeno)
        Me.Controls.Add(Me.UltraLabel11)
        Me.Controls.Add(Me.UltraLabel9)
        Me.Controls.Add(Me.txtGatewayPort)
        Me.Controls.Add(Me.txtGatewayServer)
        Me.Controls.Add(Me.UltraLabel7)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRDGateway"
        Me.Panel2.ResumeLayout(False)
        CType(Me.txtGatewayPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGatewayServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGatewayHeslo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGatewayJmeno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseUserLogin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnStorno As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtGatewayPort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtGatewayServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtGatewayHeslo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtGatewayJmeno As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkUseUserLogin As Infragistics.Win.UltraWinEditors.UltraCheckEditor

End Class
