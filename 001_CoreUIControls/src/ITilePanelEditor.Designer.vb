<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ITilePanelEditor
    Inherits IForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraListViewSubItemColumn1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Size")
        Dim UltraListViewSubItemColumn2 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("StartIndex")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainTools")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteAll")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteAll")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ITilePanelEditor))
        Me.lstTiles = New Core.UI.Controls.IListView()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        Me._Panel1_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.IToolbar1 = New Core.UI.Controls.IToolbar(Me.components)
        Me._Panel1_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.IFormSplitter1 = New Core.UI.Controls.IFormSplitter()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ILabel1 = New Core.UI.Controls.ILabel()
        Me.btnAddVertical = New Core.UI.Controls.IFormButton()
        Me.btnRemoveHorizontal = New Core.UI.Controls.IFormButton()
        Me.btnAddHorizontal = New Core.UI.Controls.IFormButton()
        Me.btnRemoveVertical = New Core.UI.Controls.IFormButton()
        Me.btnMoveDown = New Core.UI.Controls.IFormButton()
        Me.btnMoveTop = New Core.UI.Controls.IFormButton()
        Me.btnMoveRight = New Core.UI.Controls.IFormButton()
        Me.btnMoveLeft = New Core.UI.Controls.IFormButton()
        CType(Me.lstTiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel1_Fill_Panel.ClientArea.SuspendLayout()
        Me.Panel1_Fill_Panel.SuspendLayout()
        CType(Me.IToolbar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTiles
        '
        Me.lstTiles.AutoTranslate = True
        Me.lstTiles.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lstTiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTiles.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single
        Me.lstTiles.Location = New System.Drawing.Point(0, 0)
        Me.lstTiles.MainColumn.Text = "Name"
        Me.lstTiles.Name = "lstTiles"
        Me.lstTiles.Size = New System.Drawing.Size(374, 463)
        UltraListViewSubItemColumn1.Key = "Size"
        UltraListViewSubItemColumn1.Text = "Size"
        UltraListViewSubItemColumn2.Key = "StartIndex"
        UltraListViewSubItemColumn2.Text = "Start square"
        Me.lstTiles.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {UltraListViewSubItemColumn1, UltraListViewSubItemColumn2})
        Me.lstTiles.TabIndex = 10001
        Me.lstTiles.Text = "IListView1"
        Me.lstTiles.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.lstTiles.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Me.lstTiles.ViewSettingsDetails.ColumnHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lstTiles.ViewSettingsDetails.FullRowSelect = True
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.Location = New System.Drawing.Point(380, 0)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(422, 396)
        Me.PropertyGrid1.TabIndex = 10003
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel1_Fill_Panel)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Left)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Right)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Bottom)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_Top)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(374, 495)
        Me.Panel1.TabIndex = 10006
        '
        'Panel1_Fill_Panel
        '
        Me.Panel1_Fill_Panel.ClientArea.Controls.Add(Me.lstTiles)
        Me.Panel1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1_Fill_Panel.Location = New System.Drawing.Point(0, 32)
        Me.Panel1_Fill_Panel.Name = "Panel1_Fill_Panel"
        Me.Panel1_Fill_Panel.Size = New System.Drawing.Size(374, 463)
        Me.Panel1_Fill_Panel.TabIndex = 0
        '
        '_Panel1_Toolbars_Dock_Area_Left
        '
        Me._Panel1_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Panel1_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 32)
        Me._Panel1_Toolbars_Dock_Area_Left.Name = "_Panel1_Toolbars_Dock_Area_Left"
        Me._Panel1_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 463)
        Me._Panel1_Toolbars_Dock_Area_Left.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_Left.UseAppStyling = False
        '
        'IToolbar1
        '
        Me.IToolbar1.AutoTranslate = True
        Me.IToolbar1.DesignerFlags = 1
        Me.IToolbar1.DockWithinContainer = Me.Panel1
        Me.IToolbar1.ShowFullMenusDelay = 500
        Me.IToolbar1.ToolbarPurpose = Core.UI.Controls.IToolbar.ToolbarPurposes._general
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        ButtonTool7.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool3, ButtonTool7})
        UltraToolbar1.Text = "MainTools"
        Me.IToolbar1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance2.Image = My.Resources.Resources.add__1_
        ButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        ButtonTool2.SharedPropsInternal.Caption = "Add"
        Appearance3.Image = My.Resources.Resources.delete_16
        ButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        ButtonTool4.SharedPropsInternal.Caption = "Delete"
        Appearance4.Image = My.Resources.Resources.delete_16
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        ButtonTool8.SharedPropsInternal.Caption = "Delete all"
        ButtonTool8.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Me.IToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2, ButtonTool4, ButtonTool8})
        Me.IToolbar1.ToolsLicenceLevel = "Add;-1;ButtonTool;Add│Delete;-1;ButtonTool;Delete│DeleteAll;-1;ButtonTool;Delete all"
        Me.IToolbar1.TranslationID = "IXLEZA_TOOLBAR"
        '
        '_Panel1_Toolbars_Dock_Area_Right
        '
        Me._Panel1_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Panel1_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(374, 32)
        Me._Panel1_Toolbars_Dock_Area_Right.Name = "_Panel1_Toolbars_Dock_Area_Right"
        Me._Panel1_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 463)
        Me._Panel1_Toolbars_Dock_Area_Right.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_Right.UseAppStyling = False
        '
        '_Panel1_Toolbars_Dock_Area_Bottom
        '
        Me._Panel1_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Panel1_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 495)
        Me._Panel1_Toolbars_Dock_Area_Bottom.Name = "_Panel1_Toolbars_Dock_Area_Bottom"
        Me._Panel1_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(374, 0)
        Me._Panel1_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_Bottom.UseAppStyling = False
        '
        '_Panel1_Toolbars_Dock_Area_Top
        '
        Me._Panel1_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Panel1_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._Panel1_Toolbars_Dock_Area_Top.Name = "_Panel1_Toolbars_Dock_Area_Top"
        Me._Panel1_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(374, 32)
        Me._Panel1_Toolbars_Dock_Area_Top.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_Top.UseAppStyling = False
        '
        'IFormSplitter1
        '
        Me.IFormSplitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.IFormSplitter1.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.IFormSplitter1.Location = New System.Drawing.Point(374, 0)
        Me.IFormSplitter1.Name = "IFormSplitter1"
        Me.IFormSplitter1.RestoreExtent = 0
        Me.IFormSplitter1.Size = New System.Drawing.Size(6, 495)
        Me.IFormSplitter1.TabIndex = 10007
        Me.IFormSplitter1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ILabel1)
        Me.Panel2.Controls.Add(Me.btnAddVertical)
        Me.Panel2.Controls.Add(Me.btnRemoveHorizontal)
        Me.Panel2.Controls.Add(Me.btnAddHorizontal)
        Me.Panel2.Controls.Add(Me.btnRemoveVertical)
        Me.Panel2.Controls.Add(Me.btnMoveDown)
        Me.Panel2.Controls.Add(Me.btnMoveTop)
        Me.Panel2.Controls.Add(Me.btnMoveRight)
        Me.Panel2.Controls.Add(Me.btnMoveLeft)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(380, 396)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(422, 99)
        Me.Panel2.TabIndex = 10008
        '
        'ILabel1
        '
        Me.ILabel1.AutoTranslate = True
        Me.ILabel1.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.ILabel1.Location = New System.Drawing.Point(15, 10)
        Me.ILabel1.Name = "ILabel1"
        Me.ILabel1.Size = New System.Drawing.Size(211, 23)
        Me.ILabel1.TabIndex = 8
        Me.ILabel1.Text = "Umístění a velikost"
        '
        'btnAddVertical
        '
        Me.btnAddVertical.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddVertical.AutoTranslate = True
        Me.btnAddVertical.BackColor = System.Drawing.Color.Transparent
        Me.btnAddVertical.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnAddVertical.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnAddVertical.Image = CType(resources.GetObject("btnAddVertical.Image"), System.Drawing.Bitmap)
        Me.btnAddVertical.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnAddVertical.Location = New System.Drawing.Point(330, 63)
        Me.btnAddVertical.Name = "btnAddVertical"
        Me.btnAddVertical.Size = New System.Drawing.Size(28, 28)
        Me.btnAddVertical.TabIndex = 7
        Me.btnAddVertical.TabStop = False
        '
        'btnRemoveHorizontal
        '
        Me.btnRemoveHorizontal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveHorizontal.AutoTranslate = True
        Me.btnRemoveHorizontal.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveHorizontal.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnRemoveHorizontal.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnRemoveHorizontal.Image = CType(resources.GetObject("btnRemoveHorizontal.Image"), System.Drawing.Bitmap)
        Me.btnRemoveHorizontal.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnRemoveHorizontal.Location = New System.Drawing.Point(357, 9)
        Me.btnRemoveHorizontal.Name = "btnRemoveHorizontal"
        Me.btnRemoveHorizontal.Size = New System.Drawing.Size(28, 28)
        Me.btnRemoveHorizontal.TabIndex = 6
        Me.btnRemoveHorizontal.TabStop = False
        '
        'btnAddHorizontal
        '
        Me.btnAddHorizontal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddHorizontal.AutoTranslate = True
        Me.btnAddHorizontal.BackColor = System.Drawing.Color.Transparent
        Me.btnAddHorizontal.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnAddHorizontal.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnAddHorizontal.Image = CType(resources.GetObject("btnAddHorizontal.Image"), System.Drawing.Bitmap)
        Me.btnAddHorizontal.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnAddHorizontal.Location = New System.Drawing.Point(384, 9)
        Me.btnAddHorizontal.Name = "btnAddHorizontal"
        Me.btnAddHorizontal.Size = New System.Drawing.Size(28, 28)
        Me.btnAddHorizontal.TabIndex = 5
        Me.btnAddHorizontal.TabStop = False
        '
        'btnRemoveVertical
        '
        Me.btnRemoveVertical.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveVertical.AutoTranslate = True
        Me.btnRemoveVertical.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveVertical.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnRemoveVertical.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnRemoveVertical.Image = CType(resources.GetObject("btnRemoveVertical.Image"), System.Drawing.Bitmap)
        Me.btnRemoveVertical.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnRemoveVertical.Location = New System.Drawing.Point(330, 36)
        Me.btnRemoveVertical.Name = "btnRemoveVertical"
        Me.btnRemoveVertical.Size = New System.Drawing.Size(28, 28)
        Me.btnRemoveVertical.TabIndex = 4
        Me.btnRemoveVertical.TabStop = False
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown.AutoTranslate = True
        Me.btnMoveDown.BackColor = System.Drawing.Color.Transparent
        Me.btnMoveDown.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnMoveDown.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnMoveDown.Image = My.Resources.Resources.arrow_blue_down
        Me.btnMoveDown.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnMoveDown.Location = New System.Drawing.Point(255, 63)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(28, 28)
        Me.btnMoveDown.TabIndex = 3
        Me.btnMoveDown.TabStop = False
        '
        'btnMoveTop
        '
        Me.btnMoveTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveTop.AutoTranslate = True
        Me.btnMoveTop.BackColor = System.Drawing.Color.Transparent
        Me.btnMoveTop.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnMoveTop.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnMoveTop.Image = My.Resources.Resources.arrow_state_blue_top
        Me.btnMoveTop.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnMoveTop.Location = New System.Drawing.Point(255, 10)
        Me.btnMoveTop.Name = "btnMoveTop"
        Me.btnMoveTop.Size = New System.Drawing.Size(28, 28)
        Me.btnMoveTop.TabIndex = 2
        Me.btnMoveTop.TabStop = False
        '
        'btnMoveRight
        '
        Me.btnMoveRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveRight.AutoTranslate = True
        Me.btnMoveRight.BackColor = System.Drawing.Color.Transparent
        Me.btnMoveRight.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnMoveRight.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnMoveRight.Image = My.Resources.Resources.arrow_state_blue_right1
        Me.btnMoveRight.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnMoveRight.Location = New System.Drawing.Point(282, 36)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(28, 28)
        Me.btnMoveRight.TabIndex = 1
        Me.btnMoveRight.TabStop = False
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveLeft.AutoTranslate = True
        Me.btnMoveLeft.BackColor = System.Drawing.Color.Transparent
        Me.btnMoveLeft.ButtonStyle = Core.UI.Controls.IFormButton.ButtonStyles.StandardButton
        Me.btnMoveLeft.ColorModel = Core.UI.Controls.IFormButton.ColorModels.SilverInBar
        Me.btnMoveLeft.Image = My.Resources.Resources.arrow_state_blue_left
        Me.btnMoveLeft.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels._none
        Me.btnMoveLeft.Location = New System.Drawing.Point(228, 36)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(28, 28)
        Me.btnMoveLeft.TabIndex = 0
        Me.btnMoveLeft.TabStop = False
        '
        'ITilePanelEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 495)
        Me.Controls.Add(Me.PropertyGrid1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.IFormSplitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ITilePanelEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ixleza TilePanel editor"
        CType(Me.lstTiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.Panel1_Fill_Panel.ResumeLayout(False)
        CType(Me.IToolbar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstTiles As IListView
    Friend WithEvents PropertyGrid1 As Windows.Forms.PropertyGrid
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents Panel1_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents IToolbar1 As IToolbar
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents IFormSplitter1 As IFormSplitter
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents btnMoveDown As IFormButton
    Friend WithEvents btnMoveTop As IFormButton
    Friend WithEvents btnMoveRight As IFormButton
    Friend WithEvents btnMoveLeft As IFormButton
    Friend WithEvents btnAddVertical As IFormButton
    Friend WithEvents btnRemoveHorizontal As IFormButton
    Friend WithEvents btnAddHorizontal As IFormButton
    Friend WithEvents btnRemoveVertical As IFormButton
    Friend WithEvents ILabel1 As ILabel
End Class
