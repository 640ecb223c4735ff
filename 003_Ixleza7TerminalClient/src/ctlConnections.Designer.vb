<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlConnections
    Inherits System.Windows.Forms.UserControl

    'Overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlConnections))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ListViewItem1 As Infragistics.Win.UltraWinListView.UltraListViewItem = New Infragistics.Win.UltraWinListView.UltraListViewItem("5565", New Infragistics.Win.UltraWinListView.UltraListViewSubItem(1) {}, Nothing)
        Dim ListViewItem2 As Infragistics.Win.UltraWinListView.UltraListViewItem = New Infragistics.Win.UltraWinListView.UltraListViewItem("dgdh", New Infragistics.Win.UltraWinListView.UltraListViewSubItem(1) {}, Nothing)
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraListViewSubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Server")
        Dim UltraListViewSubItemColumn2 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("State")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Program")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AnyDesk")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Odpojit")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DisconnectAll")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("StateInfo")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("lstMenu")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Connect")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Odpojit")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Fullscreen")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Copy")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AnyDesk")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Program")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Edit")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Konec")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Konec")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Nástroje")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Import")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IxlezaOnline")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IxlezaOnline")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OptimizeScreen")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Fullscreen")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Copy")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AnyDesk")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtSearch = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        CType(Me.lstConnections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstConnections
        '
        resources.ApplyResources(Me.lstConnections, "lstConnections")
        Appearance1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Appearance1, "Appearance1")
        Me.lstConnections.Appearance = Appearance1
        Me.lstConnections.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraToolbarsManager1.SetContextMenuUltra(Me.lstConnections, "lstMenu")
        Appearance20.FontData.BoldAsString = resources.GetString("resource.BoldAsString1")
        Appearance20.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString1")
        Appearance20.FontData.SizeInPoints = CType(resources.GetObject("resource.SizeInPoints"), Single)
        Appearance20.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString1")
        Appearance20.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString1")
        Appearance20.ForeColor = System.Drawing.Color.Orange
        resources.ApplyResources(Appearance20, "Appearance20")
        Me.lstConnections.GroupAppearance = Appearance20
        ListViewItem1.Key = "1"
        ListViewItem2.Key = "2"
        Me.lstConnections.Items.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewItem() {ListViewItem1, ListViewItem2})
        Me.lstConnections.ItemSettings.HideSelection = False
        Me.lstConnections.ItemSettings.HotTracking = True
        Appearance21.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance21.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Appearance21, "Appearance21")
        Me.lstConnections.ItemSettings.SelectedAppearance = Appearance21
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
        '
        '_frmTerminal_Toolbars_Dock_Area_Top
        '
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Top, "_frmTerminal_Toolbars_Dock_Area_Top")
        Me._frmTerminal_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmTerminal_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Top.Name = "_frmTerminal_Toolbars_Dock_Area_Top"
        Me._frmTerminal_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowQuickCustomizeButton = False
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2010
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        resources.ApplyResources(UltraToolbar1, "UltraToolbar1")
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, ButtonTool1, ButtonTool2, ButtonTool22})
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
        Appearance6.Image = My.Resources.Resources.Monitor_White_Stop
        resources.ApplyResources(Appearance6, "Appearance6")
        ButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        resources.ApplyResources(ButtonTool3.SharedPropsInternal, "ButtonTool1.SharedPropsInternal")
        ButtonTool3.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool3.SharedPropsInternal.MergeOrder = 20
        ButtonTool3.ForceApplyResources = "SharedPropsInternal"
        Appearance7.Image = My.Resources.Resources.Monitor_White_Stop
        resources.ApplyResources(Appearance7, "Appearance7")
        ButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        resources.ApplyResources(ButtonTool6.SharedPropsInternal, "ButtonTool5.SharedPropsInternal")
        ButtonTool6.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool6.SharedPropsInternal.MergeOrder = 20
        ButtonTool6.ForceApplyResources = "SharedPropsInternal"
        LabelTool1.SharedPropsInternal.MergeOrder = 20
        LabelTool1.SharedPropsInternal.Spring = True
        Appearance8.Image = My.Resources.Resources.Document
        resources.ApplyResources(Appearance8, "Appearance8")
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        resources.ApplyResources(ButtonTool7.SharedPropsInternal, "ButtonTool7.SharedPropsInternal")
        ButtonTool7.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.DefaultForToolType
        ButtonTool7.SharedPropsInternal.MergeOrder = 18
        ButtonTool7.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        ButtonTool7.ForceApplyResources = "SharedPropsInternal"
        Appearance9.Image = My.Resources.Resources.close_16_c
        resources.ApplyResources(Appearance9, "Appearance9")
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        resources.ApplyResources(ButtonTool8.SharedPropsInternal, "ButtonTool8.SharedPropsInternal")
        ButtonTool8.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool8.SharedPropsInternal.MergeOrder = 20
        ButtonTool8.ForceApplyResources = "SharedPropsInternal"
        Appearance10.Image = My.Resources.Resources.Pen
        resources.ApplyResources(Appearance10, "Appearance10")
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        resources.ApplyResources(ButtonTool9.SharedPropsInternal, "ButtonTool9.SharedPropsInternal")
        ButtonTool9.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool9.SharedPropsInternal.MergeOrder = 20
        ButtonTool9.ForceApplyResources = "SharedPropsInternal"
        Appearance11.Image = My.Resources.Resources.Monitor_White_Move_Up
        resources.ApplyResources(Appearance11, "Appearance11")
        ButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        resources.ApplyResources(ButtonTool10.SharedPropsInternal, "ButtonTool10.SharedPropsInternal")
        ButtonTool10.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.DefaultForToolType
        ButtonTool10.SharedPropsInternal.MergeOrder = 17
        ButtonTool10.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool2.SharedPropsInternal, "PopupMenuTool1.SharedPropsInternal")
        ButtonTool19.InstanceProps.IsFirstInGroup = True
        ButtonTool28.InstanceProps.IsFirstInGroup = True
        ButtonTool26.InstanceProps.IsFirstInGroup = True
        ButtonTool21.InstanceProps.IsFirstInGroup = True
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool11, ButtonTool5, ButtonTool20, ButtonTool19, ButtonTool24, ButtonTool28, ButtonTool25, ButtonTool26, ButtonTool21})
        PopupMenuTool2.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool3.SharedPropsInternal, "PopupMenuTool2.SharedPropsInternal")
        PopupMenuTool3.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.DefaultForToolType
        ButtonTool31.InstanceProps.IsFirstInGroup = True
        ButtonTool23.InstanceProps.IsFirstInGroup = True
        ButtonTool15.InstanceProps.IsFirstInGroup = True
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool32, ButtonTool31, ButtonTool13, ButtonTool23, ButtonTool14, ButtonTool15})
        PopupMenuTool3.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool17.SharedPropsInternal, "ButtonTool15.SharedPropsInternal")
        ButtonTool17.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool4.SharedPropsInternal, "PopupMenuTool4.SharedPropsInternal")
        PopupMenuTool4.SharedPropsInternal.MergeOrder = 20
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool12, ButtonTool33})
        PopupMenuTool4.ForceApplyResources = "SharedPropsInternal"
        Appearance12.Image = My.Resources.Resources.Export_16
        resources.ApplyResources(Appearance12, "Appearance12")
        ButtonTool36.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        resources.ApplyResources(ButtonTool36.SharedPropsInternal, "ButtonTool13.SharedPropsInternal")
        ButtonTool36.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        ButtonTool36.ForceApplyResources = "SharedPropsInternal"
        Appearance13.Image = My.Resources.Resources.SaveDown_16
        resources.ApplyResources(Appearance13, "Appearance13")
        ButtonTool37.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
        resources.ApplyResources(ButtonTool37.SharedPropsInternal, "ButtonTool14.SharedPropsInternal")
        ButtonTool37.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        ButtonTool37.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(PopupMenuTool5.SharedPropsInternal, "PopupMenuTool6.SharedPropsInternal")
        ButtonTool16.InstanceProps.IsFirstInGroup = True
        PopupMenuTool5.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool18, ButtonTool16})
        PopupMenuTool5.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool34.SharedPropsInternal, "ButtonTool25.SharedPropsInternal")
        ButtonTool34.ForceApplyResources = "SharedPropsInternal"
        resources.ApplyResources(ButtonTool27.SharedPropsInternal, "ButtonTool27.SharedPropsInternal")
        ButtonTool27.ForceApplyResources = "SharedPropsInternal"
        Appearance14.Image = My.Resources.Resources.win_zoomout
        resources.ApplyResources(Appearance14, "Appearance14")
        ButtonTool29.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        resources.ApplyResources(ButtonTool29.SharedPropsInternal, "ButtonTool3.SharedPropsInternal")
        ButtonTool29.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool29.ForceApplyResources = "SharedPropsInternal"
        Appearance15.Image = My.Resources.Resources.win_zoomout
        resources.ApplyResources(Appearance15, "Appearance15")
        ButtonTool38.SharedPropsInternal.AppearancesLarge.Appearance = Appearance15
        Appearance16.Image = My.Resources.Resources.win_zoomout
        resources.ApplyResources(Appearance16, "Appearance16")
        ButtonTool38.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
        resources.ApplyResources(ButtonTool38.SharedPropsInternal, "ButtonTool31.SharedPropsInternal")
        ButtonTool38.ForceApplyResources = "SharedPropsInternal"
        Appearance17.Image = My.Resources.Resources.online_16
        resources.ApplyResources(Appearance17, "Appearance17")
        ButtonTool39.SharedPropsInternal.AppearancesLarge.Appearance = Appearance17
        Appearance18.Image = My.Resources.Resources.SaveDown_16
        resources.ApplyResources(Appearance18, "Appearance18")
        ButtonTool39.SharedPropsInternal.AppearancesSmall.Appearance = Appearance18
        resources.ApplyResources(ButtonTool39.SharedPropsInternal, "ButtonTool33.SharedPropsInternal")
        ButtonTool39.ForceApplyResources = "SharedPropsInternal"
        Appearance19.Image = My.Resources.Resources.icons8_anydesk_48
        resources.ApplyResources(Appearance19, "Appearance19")
        ButtonTool35.SharedPropsInternal.AppearancesSmall.Appearance = Appearance19
        resources.ApplyResources(ButtonTool35.SharedPropsInternal, "ButtonTool35.SharedPropsInternal")
        ButtonTool35.ForceApplyResources = "SharedPropsInternal"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool6, LabelTool1, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, PopupMenuTool2, PopupMenuTool3, ButtonTool17, PopupMenuTool4, ButtonTool36, ButtonTool37, PopupMenuTool5, ButtonTool34, ButtonTool27, ButtonTool29, ButtonTool38, ButtonTool39, ButtonTool35})
        '
        '_frmTerminal_Toolbars_Dock_Area_Bottom
        '
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Bottom, "_frmTerminal_Toolbars_Dock_Area_Bottom")
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.Name = "_frmTerminal_Toolbars_Dock_Area_Bottom"
        Me._frmTerminal_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmTerminal_Toolbars_Dock_Area_Left
        '
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Left, "_frmTerminal_Toolbars_Dock_Area_Left")
        Me._frmTerminal_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmTerminal_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Left.Name = "_frmTerminal_Toolbars_Dock_Area_Left"
        Me._frmTerminal_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmTerminal_Toolbars_Dock_Area_Right
        '
        resources.ApplyResources(Me._frmTerminal_Toolbars_Dock_Area_Right, "_frmTerminal_Toolbars_Dock_Area_Right")
        Me._frmTerminal_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTerminal_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._frmTerminal_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmTerminal_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTerminal_Toolbars_Dock_Area_Right.Name = "_frmTerminal_Toolbars_Dock_Area_Right"
        Me._frmTerminal_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel4.Controls.Add(Me.txtSearch)
        Me.Panel4.Name = "Panel4"
        '
        'txtSearch
        '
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
        Appearance3.Image = My.Resources.Resources.ClearInputButton
        resources.ApplyResources(Appearance3, "Appearance3")
        EditorButton1.Appearance = Appearance3
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        EditorButton1.Key = "clear"
        EditorButton1.Visible = False
        Me.txtSearch.ButtonsRight.Add(EditorButton1)
        Me.txtSearch.Name = "txtSearch"
        Appearance4.ForeColor = System.Drawing.Color.DarkGray
        Appearance4.Image = My.Resources.Resources.serach_field_16c
        resources.ApplyResources(Appearance4, "Appearance4")
        Me.txtSearch.NullTextAppearance = Appearance4
        Me.txtSearch.Tag = "main_menu_search"
        Me.txtSearch.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        Me.txtSearch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ctlConnections
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstConnections)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmTerminal_Toolbars_Dock_Area_Top)
        Me.Name = "ctlConnections"
        CType(Me.lstConnections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstConnections As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTerminal_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtSearch As Infragistics.Win.UltraWinEditors.UltraTextEditor

End Class
