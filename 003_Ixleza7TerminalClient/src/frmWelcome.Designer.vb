<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcome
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelcome))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraListViewItem1 As Infragistics.Win.UltraWinListView.UltraListViewItem = New Infragistics.Win.UltraWinListView.UltraListViewItem("5565", New Infragistics.Win.UltraWinListView.UltraListViewSubItem(1) {}, Nothing)
        Dim UltraListViewItem2 As Infragistics.Win.UltraWinListView.UltraListViewItem = New Infragistics.Win.UltraWinListView.UltraListViewItem("dgdh", New Infragistics.Win.UltraWinListView.UltraListViewSubItem(1) {}, Nothing)
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraListViewSubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Server")
        Dim UltraListViewSubItemColumn2 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("State")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim PopupMenuTool11 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Program")
        Dim PopupMenuTool12 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Nástroje")
        Dim PopupMenuTool13 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Odpojit")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DisconnectAll")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim LabelTool13 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("StateInfo")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("lstMenu")
        Dim ButtonToolx2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim ButtonToolx3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Odpojit")
        Dim ButtonToolx4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonToolx5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim ButtonToolx6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonToolx7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Program")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Konec")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Konec")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Nástroje")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IxlezaOnline")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IxlezaOnline")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OptimizeScreen")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("clear")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lstConnections = New Infragistics.Win.UltraWinListView.UltraListView()
        Me._frmTerminal_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmTerminal_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmTerminal_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmTerminal_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtSearch = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.frmWelcome_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        CType(Me.lstConnections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmWelcome_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmWelcome_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        'lstConnections
        resources.ApplyResources(Me.lstConnections, "lstConnections")
        Appearance1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Appearance1, "Appearance1")
        Me.lstConnections.Appearance = Appearance1
        Me.lstConnections.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraToolbarsManager1.SetContextMenuUltra(Me.lstConnections, "lstMenu")
        Appearance15.FontData.BoldAsString = resources.GetString("resource.BoldAsString1")
        Appearance15.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString1")
        Appearance15.FontData.SizeInPoints = CType(resources.GetObject("resource.SizeInPoints"), Single)
        Appearance15.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString1")
        Appearance15.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString1")
        Appearance15.ForeColor = System.Drawing.Color.Orange
        resources.ApplyResources(Appearance15, "Appearance15")
        Me.lstConnections.GroupAppearance = Appearance15
        UltraListViewItem1.Key = "1"
        UltraListViewItem2.Key = "2"
        Me.lstConnections.Items.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewItem() {UltraListViewItem1, UltraListViewItem2})
        Me.lstConnections.ItemSettings.HideSelection = False
        Me.lstConnections.ItemSettings.HotTracking = True
        Appearance16.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance16.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Appearance16, "Appearance16")
        Me.lstConnections.ItemSettings.SelectedAppearance = Appearance16
        Me.lstConnections.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.[Single]
        Me.lstConnections.MainColumn.Key = "Name"
        Me.lstConnections.MainColumn.Text = resources.GetString("lstConnections.MainColumn.Text")
        Me.lstConnections.Name = "lstConnections"
        UltraListViewSubItemColumn1.Key = "Server"
        resources.ApplyResources(UltraListViewSubItemColumn1, "UltraListViewSubItemColumn1")
        UltraListViewSubItemColumn1.VisibleInTilesView = Infragistics.Win.DefaultableBoolean.[True]
        UltraListViewSubItemColumn2.Key = "State"
        resources.ApplyResources(UltraListViewSubItemColumn2, "UltraListViewSubItemColumn2")
        UltraListViewSubItemColumn2.VisibleInTilesView = Infragistics.Win.DefaultableBoolean.[True]
        Me.lstConnections.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {UltraListViewSubItemColumn1, UltraListViewSubItemColumn2})
        Me.lstConnections.TabStop = False
        Me.lstConnections.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Tiles
        Me.lstConnections.ViewSettingsDetails.FullRowSelect = True
        Me.lstConnections.ViewSettingsTiles.Spacing = New System.Drawing.Size(15, 1)
        '_frmTerminal_Toolbars_Dock_Area_Top
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Top, "_frmTerminal_Toolbars_Dock_Area_Top")
        Me._frmTerminal_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmTerminal_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Top.Name = "_frmTerminal_Toolbars_Dock_Area_Top"
        Me._frmTerminal_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        'UltraToolbarsManager1
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowQuickCustomizeButton = False
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        resources.ApplyResources(UltraToolbar1, "UltraToolbar1")
        ButtonTool21.InstanceProps.IsFirstInGroup = True
        ButtonTool22.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool11, PopupMenuTool12, PopupMenuTool13, ButtonTool21, ButtonTool22})
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.Gainsboro
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Appearance5, "Appearance5")
        Me.UltraToolbarsManager1.ToolbarSettings.Appearance = Appearance5
        Me.UltraToolbarsManager1.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraToolbarsManager1.ToolbarSettings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingBottom = 1
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingLeft = 1
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingRight = 1
        Me.UltraToolbarsManager1.ToolbarSettings.PaddingTop = 1
        Me.UltraToolbarsManager1.ToolbarSettings.ToolSpacing = 2
        Appearance6.Image = My.Resources.Monitor_White_Stop
        resources.ApplyResources(Appearance6, "Appearance6")
        ButtonTool1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        resources.ApplyResources(ButtonTool1.SharedPropsInternal, "ButtonTool1.SharedPropsInternal")
        ButtonTool1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool1.SharedPropsInternal.MergeOrder = 20
        ButtonTool1.ForceApplyResources = "SharedPropsInternal"
        Appearance7.Image = My.Resources.Monitor_White_Stop
        resources.ApplyResources(Appearance7, "Appearance7")
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        resources.ApplyResources(ButtonTool5.SharedPropsInternal, "ButtonTool5.SharedPropsInternal")
        ButtonTool5.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool5.SharedPropsInternal.MergeOrder = 20
        ButtonTool5.ForceApplyResources = "SharedPropsInternal"
        LabelTool13.SharedPropsInternal.MergeOrder = 20
        LabelTool13.SharedPropsInternal.Spring = True
        Appearance8.Image = My.Resources.Document
        resources.ApplyResources(Appearance8, "Appearance8")
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        resources.ApplyResources(ButtonTool7.SharedPropsInternal, "ButtonTool7.SharedPropsInternal")
        ButtonTool7.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool7.SharedPropsInternal.MergeOrder = 18
        ButtonTool7.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        ButtonTool7.ForceApplyResources = "SharedPropsInternal"
        Appearance9.Image = My.Resources.close_16_c
        resources.ApplyResources(Appearance9, "Appearance9")
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        resources.ApplyResources(ButtonTool8.SharedPropsInternal, "ButtonTool8.SharedPropsInternal")
        ButtonTool8.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool8.SharedPropsInternal.MergeOrder = 20
        ButtonTool8.ForceApplyResources = "SharedPropsInternal"
        Appearance10.Image = My.Resources.Pen
        resources.ApplyResources(Appearance10, "Appearance10")
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        resources.ApplyResources(ButtonTool9.SharedPropsInternal, "ButtonTool9.SharedPropsInternal")
        ButtonTool9.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool9.SharedPropsInternal.MergeOrder = 20
        ButtonTool9.ForceApplyResources = "SharedPropsInternal"
        Appearance11.Image = My.Resources.Monitor_White_Move_Up
        resources.ApplyResources(Appearance11, "Appearance11")
        ButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        resources.ApplyResources(ButtonTool10.SharedPropsInternal, "ButtonTool10.SharedPropsInternal")
        ButtonTool10.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool10.SharedPropsInternal.MergeOrder = 17
        ButtonTool10.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool1.SharedPropsInternal, "PopupMenuTool1.SharedPropsInternal")
        ButtonToolx4.InstanceProps.IsFirstInGroup = True
        ButtonToolx5.InstanceProps.IsFirstInGroup = True
        ButtonToolx7.InstanceProps.IsFirstInGroup = True
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonToolx2, ButtonToolx3, ButtonToolx4, ButtonToolx5, ButtonToolx6, ButtonToolx7})
        PopupMenuTool1.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool2.SharedPropsInternal, "PopupMenuTool2.SharedPropsInternal")
        PopupMenuTool2.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnly
        ButtonTool17.InstanceProps.IsFirstInGroup = True
        ButtonTool19.InstanceProps.IsFirstInGroup = True
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19})
        PopupMenuTool2.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool15.SharedPropsInternal, "ButtonTool15.SharedPropsInternal")
        ButtonTool15.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool4.SharedPropsInternal, "PopupMenuTool4.SharedPropsInternal")
        PopupMenuTool4.SharedPropsInternal.MergeOrder = 20
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool13, ButtonTool14})
        PopupMenuTool4.ForceApplyResources = "SharedPropsInternal"
        Appearance12.Image = My.Resources.Export_16
        resources.ApplyResources(Appearance12, "Appearance12")
        ButtonTool26.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        resources.ApplyResources(ButtonTool26.SharedPropsInternal, "ButtonTool13.SharedPropsInternal")
        ButtonTool26.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        ButtonTool26.ForceApplyResources = "SharedPropsInternal"
        Appearance13.Image = My.Resources.SaveDown_16
        resources.ApplyResources(Appearance13, "Appearance13")
        ButtonTool28.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
        resources.ApplyResources(ButtonTool28.SharedPropsInternal, "ButtonTool14.SharedPropsInternal")
        ButtonTool28.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        ButtonTool28.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool6.SharedPropsInternal, "PopupMenuTool6.SharedPropsInternal")
        ButtonTool12.InstanceProps.IsFirstInGroup = True
        PopupMenuTool6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool11, ButtonTool12})
        PopupMenuTool6.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool25.SharedPropsInternal, "ButtonTool25.SharedPropsInternal")
        ButtonTool25.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool27.SharedPropsInternal, "ButtonTool27.SharedPropsInternal")
        ButtonTool27.ForceApplyResources = "SharedPropsInternal"
        Appearance14.Image = My.Resources.win_zoomout
        resources.ApplyResources(Appearance14, "Appearance14")
        ButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        resources.ApplyResources(ButtonTool3.SharedPropsInternal, "ButtonTool3.SharedPropsInternal")
        ButtonTool3.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ButtonTool3.ForceApplyResources = "SharedPropsInternal"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool5, LabelTool13, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, PopupMenuTool1, PopupMenuTool2, ButtonTool15, PopupMenuTool4, ButtonTool26, ButtonTool28, PopupMenuTool6, ButtonTool25, ButtonTool27, ButtonTool3})
        '_frmTerminal_Toolbars_Dock_Area_Bottom
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Bottom, "_frmTerminal_Toolbars_Dock_Area_Bottom")
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.Name = "_frmTerminal_Toolbars_Dock_Area_Bottom"
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '_frmTerminal_Toolbars_Dock_Area_Left
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Left, "_frmTerminal_Toolbars_Dock_Area_Left")
        Me._frmTerminal_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmTerminal_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Left.Name = "_frmTerminal_Toolbars_Dock_Area_Left"
        Me._frmTerminal_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '_frmTerminal_Toolbars_Dock_Area_Right
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Right, "_frmTerminal_Toolbars_Dock_Area_Right")
        Me._frmTerminal_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmTerminal_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Right.Name = "_frmTerminal_Toolbars_Dock_Area_Right"
        Me._frmTerminal_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        'Panel1
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Name = "Panel1"
        'SplitContainer1
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        'SplitContainer1.Panel1
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstConnections)
        'SplitContainer1.Panel2
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        'Panel4
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel4.Controls.Add(Me.txtSearch)
        Me.Panel4.Name = "Panel4"
        'txtSearch
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Appearance2.BorderColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Appearance2, "Appearance2")
        Me.txtSearch.Appearance = Appearance2
        Me.txtSearch.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        resources.ApplyResources(EditorButton1, "EditorButton1")
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.FontData.BoldAsString = resources.GetString("resource.BoldAsString")
        Appearance3.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString")
        Appearance3.FontData.Name = resources.GetString("resource.Name")
        Appearance3.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString")
        Appearance3.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString")
        Appearance3.Image = My.Resources.ClearInputButton
        resources.ApplyResources(Appearance3, "Appearance3")
        EditorButton1.Appearance = Appearance3
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton1.Key = "clear"
        EditorButton1.Visible = False
        Me.txtSearch.ButtonsRight.Add(EditorButton1)
        Me.txtSearch.Name = "txtSearch"
        Appearance4.ForeColor = System.Drawing.Color.DarkGray
        Appearance4.Image = My.Resources.serach_field_16c
        resources.ApplyResources(Appearance4, "Appearance4")
        Me.txtSearch.NullTextAppearance = Appearance4
        Me.txtSearch.Tag = "main_menu_search"
        Me.txtSearch.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        Me.txtSearch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        'frmWelcome_Fill_Panel
        resources.ApplyResources(Me.frmWelcome_Fill_Panel, "frmWelcome_Fill_Panel")
        'frmWelcome_Fill_Panel.ClientArea
        resources.ApplyResources(Me.frmWelcome_Fill_Panel.ClientArea, "frmWelcome_Fill_Panel.ClientArea")
        Me.frmWelcome_Fill_Panel.ClientArea.Controls.Add(Me.Panel1)
        Me.frmWelcome_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmWelcome_Fill_Panel.Name = "frmWelcome_Fill_Panel"
        'frmWelcome
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.frmWelcome_Fill_Panel)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Top)
        Me.Name = "frmWelcome"
        CType(Me.lstConnections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmWelcome_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmWelcome_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmWelcome_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstConnections As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtSearch As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
