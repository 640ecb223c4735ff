<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerminalMulti
    Inherits Core.UI.Controls.IMDIForm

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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTerminalMulti))
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("StateInfo")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("StateInfo")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("lstMenu")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Program")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Konec")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Konec")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Nástroje")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IxlezaOnline")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IxlezaOnline")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OptimizeScreen")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabbedMdiManager1 = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.IFormSplitter1 = New Core.UI.Controls.IFormSplitter()
        Me.ImdiFormCaption1 = New Core.UI.Controls.IMDIFormCaption_Blue()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me._Panel1_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.CtlConnections1 = New Ixleza._7.TerminalClient.ctlConnections()
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImdiFormCaption1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabbedMdiManager1
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BorderColor = System.Drawing.Color.WhiteSmoke
        Appearance1.FontData.BoldAsString = resources.GetString("resource.BoldAsString")
        Appearance1.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString")
        Appearance1.FontData.Name = resources.GetString("resource.Name")
        Appearance1.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString")
        Appearance1.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString")
        Appearance1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Appearance1, "Appearance1")
        Me.UltraTabbedMdiManager1.Appearance = Appearance1
        Me.UltraTabbedMdiManager1.BorderStyle = CType(2, Infragistics.Win.UltraWinTabbedMdi.MdiClientBorderStyle)
        Me.UltraTabbedMdiManager1.MdiParent = Me
        Me.UltraTabbedMdiManager1.TabGroupSettings.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.UltraTabbedMdiManager1.TabGroupSettings.CloseButtonLocation = CType(3, Infragistics.Win.UltraWinTabs.TabCloseButtonLocation)
        Me.UltraTabbedMdiManager1.TabGroupSettings.MaxTabWidth = 280
        Me.UltraTabbedMdiManager1.TabGroupSettings.ShowButtonSeparators = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraTabbedMdiManager1.TabGroupSettings.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraTabbedMdiManager1.TabGroupSettings.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(5)
        Me.UltraTabbedMdiManager1.TabGroupSettings.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(10)
        Appearance13.BorderColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Appearance13, "Appearance13")
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabAreaAppearance = Appearance13
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabAreaMargins.Bottom = 0
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabAreaMargins.Right = 5
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabAreaMargins.Top = 4
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabHeight = 30
        Me.UltraTabbedMdiManager1.TabGroupSettings.TabStyle = CType(5, Infragistics.Win.UltraWinTabs.TabStyle)
        Appearance14.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance14.BorderColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Appearance14, "Appearance14")
        Me.UltraTabbedMdiManager1.TabSettings.ActiveTabAppearance = Appearance14
        Me.UltraTabbedMdiManager1.TabSettings.CloseButtonVisibility = CType(1, Infragistics.Win.UltraWinTabs.TabCloseButtonVisibility)
        Me.UltraTabbedMdiManager1.TabSettings.DisplayFormIcon = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraTabbedMdiManager1.TabSettings.HotTrack = Infragistics.Win.DefaultableBoolean.[True]
        Appearance15.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance15.FontData.BoldAsString = resources.GetString("resource.BoldAsString1")
        Appearance15.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString1")
        Appearance15.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString1")
        Appearance15.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString1")
        Appearance15.ForeColor = System.Drawing.Color.RoyalBlue
        resources.ApplyResources(Appearance15, "Appearance15")
        Me.UltraTabbedMdiManager1.TabSettings.HotTrackTabAppearance = Appearance15
        Appearance16.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance16.BorderColor = System.Drawing.Color.Gainsboro
        Appearance16.FontData.BoldAsString = resources.GetString("resource.BoldAsString2")
        Appearance16.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString2")
        Appearance16.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString2")
        Appearance16.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString2")
        Appearance16.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Appearance16, "Appearance16")
        Me.UltraTabbedMdiManager1.TabSettings.SelectedTabAppearance = Appearance16
        Appearance17.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance17.BorderColor = System.Drawing.Color.White
        resources.ApplyResources(Appearance17, "Appearance17")
        Me.UltraTabbedMdiManager1.TabSettings.TabAppearance = Appearance17
        Me.UltraTabbedMdiManager1.UseAppStyling = False
        Me.UltraTabbedMdiManager1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraToolbarsManager1
        '
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Appearance2.BackGradientStyle = CType(1, Infragistics.Win.GradientStyle)
        Appearance2.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Appearance2, "Appearance2")
        Me.UltraToolbarsManager1.Appearance = Appearance2
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Appearance3.BackColor2 = System.Drawing.Color.Transparent
        resources.ApplyResources(Appearance3, "Appearance3")
        Me.UltraToolbarsManager1.DockAreaAppearance = Appearance3
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(Core.UI.Controls.IMDIForm)
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowQuickCustomizeButton = False
        Me.UltraToolbarsManager1.Style = CType(3, Infragistics.Win.UltraWinToolbars.ToolbarStyle)
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        resources.ApplyResources(UltraToolbar1, "UltraToolbar1")
        LabelTool1.InstanceProps.IsFirstInGroup = True
        LabelTool1.InstanceProps.Width = 25
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LabelTool1})
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Appearance4.BackGradientStyle = CType(1, Infragistics.Win.GradientStyle)
        Appearance4.BorderColor = System.Drawing.Color.Transparent
        Appearance4.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Appearance4, "Appearance4")
        Me.UltraToolbarsManager1.ToolbarSettings.Appearance = Appearance4
        Me.UltraToolbarsManager1.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.GrabHandleStyle = CType(1, Infragistics.Win.UltraWinToolbars.GrabHandleStyle)
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingBottom = 3
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingLeft = 1
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingRight = 1
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingTop = 3
        Appearance5.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Appearance5, "Appearance5")
        Me.UltraToolbarsManager1.ToolbarSettings.ToolAppearance = Appearance5
        Me.UltraToolbarsManager1.ToolbarSettings.ToolSpacing = 2
        LabelTool2.SharedPropsInternal.MergeOrder = 10000
        LabelTool2.SharedPropsInternal.Spring = True
        Appearance6.Image = My.Resources.Resources.Document
        resources.ApplyResources(Appearance6, "Appearance6")
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        resources.ApplyResources(ButtonTool7.SharedPropsInternal, "ButtonTool7.SharedPropsInternal")
        ButtonTool7.SharedPropsInternal.DisplayStyle = CType(4, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool7.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        ButtonTool7.ForceApplyResources = "SharedPropsInternal"
        Appearance7.Image = My.Resources.Resources.close_16_c
        resources.ApplyResources(Appearance7, "Appearance7")
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        resources.ApplyResources(ButtonTool8.SharedPropsInternal, "ButtonTool8.SharedPropsInternal")
        ButtonTool8.SharedPropsInternal.DisplayStyle = CType(4, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool8.ForceApplyResources = "SharedPropsInternal"
        Appearance8.Image = My.Resources.Resources.Pen
        resources.ApplyResources(Appearance8, "Appearance8")
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        resources.ApplyResources(ButtonTool9.SharedPropsInternal, "ButtonTool9.SharedPropsInternal")
        ButtonTool9.SharedPropsInternal.DisplayStyle = CType(4, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool9.ForceApplyResources = "SharedPropsInternal"
        Appearance9.Image = My.Resources.Resources.Monitor_White_Move_Up
        resources.ApplyResources(Appearance9, "Appearance9")
        ButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        resources.ApplyResources(ButtonTool10.SharedPropsInternal, "ButtonTool10.SharedPropsInternal")
        ButtonTool10.SharedPropsInternal.DisplayStyle = CType(4, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool10.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool1.SharedPropsInternal, "PopupMenuTool1.SharedPropsInternal")
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool6.InstanceProps.IsFirstInGroup = True
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool4, ButtonTool5, ButtonTool6})
        PopupMenuTool1.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool2.SharedPropsInternal, "PopupMenuTool2.SharedPropsInternal")
        PopupMenuTool2.SharedPropsInternal.DisplayStyle = CType(1, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool11.InstanceProps.IsFirstInGroup = True
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool11})
        PopupMenuTool2.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool15.SharedPropsInternal, "ButtonTool15.SharedPropsInternal")
        ButtonTool15.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool4.SharedPropsInternal, "PopupMenuTool4.SharedPropsInternal")
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool12, ButtonTool16})
        PopupMenuTool4.ForceApplyResources = "SharedPropsInternal"
        Appearance10.Image = My.Resources.Resources.SaveDown_16
        resources.ApplyResources(Appearance10, "Appearance10")
        ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        resources.ApplyResources(ButtonTool13.SharedPropsInternal, "ButtonTool13.SharedPropsInternal")
        ButtonTool13.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        ButtonTool13.ForceApplyResources = "SharedPropsInternal"
        Appearance11.Image = My.Resources.Resources.SaveDown_16
        resources.ApplyResources(Appearance11, "Appearance11")
        ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        resources.ApplyResources(ButtonTool14.SharedPropsInternal, "ButtonTool14.SharedPropsInternal")
        ButtonTool14.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        ButtonTool14.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool6.SharedPropsInternal, "PopupMenuTool6.SharedPropsInternal")
        ButtonTool18.InstanceProps.IsFirstInGroup = True
        PopupMenuTool6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool17, ButtonTool18})
        PopupMenuTool6.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool25.SharedPropsInternal, "ButtonTool25.SharedPropsInternal")
        ButtonTool25.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool27.SharedPropsInternal, "ButtonTool27.SharedPropsInternal")
        ButtonTool27.ForceApplyResources = "SharedPropsInternal"
        Appearance12.Image = My.Resources.Resources.win_zoomout
        resources.ApplyResources(Appearance12, "Appearance12")
        ButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        resources.ApplyResources(ButtonTool3.SharedPropsInternal, "ButtonTool3.SharedPropsInternal")
        ButtonTool3.SharedPropsInternal.DisplayStyle = CType(4, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool3.ForceApplyResources = "SharedPropsInternal"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LabelTool2, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, PopupMenuTool1, PopupMenuTool2, ButtonTool15, PopupMenuTool4, ButtonTool13, ButtonTool14, PopupMenuTool6, ButtonTool25, ButtonTool27, ButtonTool3})
        Me.UltraToolbarsManager1.Visible = False
        '
        'IFormSplitter1
        '
        resources.ApplyResources(Me.IFormSplitter1, "IFormSplitter1")
        Me.IFormSplitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.IFormSplitter1.Name = "IFormSplitter1"
        Me.IFormSplitter1.RestoreExtent = 0
        Me.IFormSplitter1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ImdiFormCaption1
        '
        resources.ApplyResources(Me.ImdiFormCaption1, "ImdiFormCaption1")
        Me.ImdiFormCaption1.Caption = ""
        Me.ImdiFormCaption1.Controls.Add(Me.Panel1)
        Me.ImdiFormCaption1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImdiFormCaption1.Name = "ImdiFormCaption1"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Left)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Right)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Bottom)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Top)
        Me.Panel1.Name = "Panel1"
        '
        '_Panel1_Toolbars_Dock_Area_Left
        '
        resources.ApplyResources(Me._Panel1_Toolbars_Dock_Area_Left, "_Panel1_Toolbars_Dock_Area_Left")
        Me._Panel1_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.Transparent
        Me._Panel1_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Panel1_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.White
        Me._Panel1_Toolbars_Dock_Area_Left.Name = "_Panel1_Toolbars_Dock_Area_Left"
        Me._Panel1_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Panel1_Toolbars_Dock_Area_Right
        '
        resources.ApplyResources(Me._Panel1_Toolbars_Dock_Area_Right, "_Panel1_Toolbars_Dock_Area_Right")
        Me._Panel1_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.Transparent
        Me._Panel1_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Panel1_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.White
        Me._Panel1_Toolbars_Dock_Area_Right.Name = "_Panel1_Toolbars_Dock_Area_Right"
        Me._Panel1_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Panel1_Toolbars_Dock_Area_Bottom
        '
        resources.ApplyResources(Me._Panel1_Toolbars_Dock_Area_Bottom, "_Panel1_Toolbars_Dock_Area_Bottom")
        Me._Panel1_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.Transparent
        Me._Panel1_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Panel1_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.White
        Me._Panel1_Toolbars_Dock_Area_Bottom.Name = "_Panel1_Toolbars_Dock_Area_Bottom"
        Me._Panel1_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Panel1_Toolbars_Dock_Area_Top
        '
        resources.ApplyResources(Me._Panel1_Toolbars_Dock_Area_Top, "_Panel1_Toolbars_Dock_Area_Top")
        Me._Panel1_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.Transparent
        Me._Panel1_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Panel1_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.White
        Me._Panel1_Toolbars_Dock_Area_Top.Name = "_Panel1_Toolbars_Dock_Area_Top"
        Me._Panel1_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'CtlConnections1
        '
        resources.ApplyResources(Me.CtlConnections1, "CtlConnections1")
        Me.CtlConnections1.MDIControl = Nothing
        Me.CtlConnections1.Name = "CtlConnections1"
        '
        'frmTerminalMulti
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.IFormSplitter1)
        Me.Controls.Add(Me.CtlConnections1)
        Me.Controls.Add(Me.ImdiFormCaption1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.IsMdiContainer = True
        Me.Name = "frmTerminalMulti"
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImdiFormCaption1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraTabbedMdiManager1 As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents ImdiFormCaption1 As Core.UI.Controls.IMDIFormCaption_Blue
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents CtlConnections1 As Ixleza._7.TerminalClient.ctlConnections
    Friend WithEvents IFormSplitter1 As Core.UI.Controls.IFormSplitter
End Class
