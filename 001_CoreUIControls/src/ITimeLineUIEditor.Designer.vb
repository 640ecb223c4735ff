<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ITimeLineUIEditor
    Inherits Core.UI.Controls.IForm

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
        Dim ColumnHeader1 As Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn = New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Size")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainTools")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteAll")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteAll")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.IFormSplitter1 = New Core.UI.Controls.IFormSplitter()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstItems = New Core.UI.Controls.IListView()
        Me._Panel1_Toolbars_Dock_Area_1_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.IToolbar1 = New Core.UI.Controls.IToolbar(Me.components)
        Me._Panel1_Toolbars_Dock_Area_1_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_1_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._Panel1_Toolbars_Dock_Area_1_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.IFormDialogPanel1 = New Core.UI.Controls.IFormDialogPanel()
        Me.Panel1.SuspendLayout()
        CType(Me.lstItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IToolbar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.Location = New System.Drawing.Point(380, 0)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(380, 439)
        Me.PropertyGrid1.TabIndex = 10008
        '
        'IFormSplitter1
        '
        Me.IFormSplitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.IFormSplitter1.LicenceLevel = Ixleza.ERP.Licencing.LicenceLevels.AllLevels
        Me.IFormSplitter1.Location = New System.Drawing.Point(374, 0)
        Me.IFormSplitter1.Name = "IFormSplitter1"
        Me.IFormSplitter1.RestoreExtent = 0
        Me.IFormSplitter1.Size = New System.Drawing.Size(6, 439)
        Me.IFormSplitter1.TabIndex = 10010
        Me.IFormSplitter1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lstItems)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_1_Left)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_1_Right)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_1_Bottom)
        Me.Panel1.Controls.Add(Me._Panel1_Toolbars_Dock_Area_1_Top)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(374, 439)
        Me.Panel1.TabIndex = 10009
        '
        'lstItems
        '
        Me.lstItems.AutoTranslate = True
        Me.lstItems.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lstItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstItems.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Extended
        Me.lstItems.Location = New System.Drawing.Point(0, 32)
        Me.lstItems.MainColumn.Text = "Key"
        Me.lstItems.MainColumn.Width = 100
        Me.lstItems.Name = "lstItems"
        Me.lstItems.Size = New System.Drawing.Size(374, 407)
        ColumnHeader1.Key = "Size"
        ColumnHeader1.Text = "Label"
        ColumnHeader1.Width = 200
        Me.lstItems.SubItemColumns.AddRange(New Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn() {ColumnHeader1})
        Me.lstItems.TabIndex = 10001
        Me.lstItems.Text = "IListView1"
        Me.lstItems.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.lstItems.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Me.lstItems.ViewSettingsDetails.ColumnHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lstItems.ViewSettingsDetails.FullRowSelect = True
        '
        '_Panel1_Toolbars_Dock_Area_1_Left
        '
        Me._Panel1_Toolbars_Dock_Area_1_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_1_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_1_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Panel1_Toolbars_Dock_Area_1_Left.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_1_Left.Location = New System.Drawing.Point(0, 32)
        Me._Panel1_Toolbars_Dock_Area_1_Left.Name = "_Panel1_Toolbars_Dock_Area_1_Left"
        Me._Panel1_Toolbars_Dock_Area_1_Left.Size = New System.Drawing.Size(0, 407)
        Me._Panel1_Toolbars_Dock_Area_1_Left.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_1_Left.UseAppStyling = False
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
        ButtonTool6.InstanceProps.IsFirstInGroup = True
        ButtonTool7.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool4, ButtonTool6, ButtonTool7})
        UltraToolbar1.Text = "MainTools"
        Me.IToolbar1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance2.Image = My.Resources.Resources.add__1_
        ButtonTool1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        ButtonTool1.SharedPropsInternal.Caption = "Add"
        Appearance1.Image = My.Resources.Resources.delete_16
        ButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance1
        ButtonTool2.SharedPropsInternal.Caption = "Delete"
        Appearance3.Image = My.Resources.Resources.delete_16
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        ButtonTool5.SharedPropsInternal.Caption = "Delete all"
        ButtonTool5.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Me.IToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool5})
        Me.IToolbar1.ToolsLicenceLevel = "Add;-1;ButtonTool;Add│Delete;-1;ButtonTool;Delete│DeleteAll;-1;ButtonTool;Delete all" &
    ""
        Me.IToolbar1.TranslationID = "IXLEZA_TOOLBAR"
        '
        '_Panel1_Toolbars_Dock_Area_1_Right
        '
        Me._Panel1_Toolbars_Dock_Area_1_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_1_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_1_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Panel1_Toolbars_Dock_Area_1_Right.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_1_Right.Location = New System.Drawing.Point(374, 32)
        Me._Panel1_Toolbars_Dock_Area_1_Right.Name = "_Panel1_Toolbars_Dock_Area_1_Right"
        Me._Panel1_Toolbars_Dock_Area_1_Right.Size = New System.Drawing.Size(0, 407)
        Me._Panel1_Toolbars_Dock_Area_1_Right.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_1_Right.UseAppStyling = False
        '
        '_Panel1_Toolbars_Dock_Area_1_Bottom
        '
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.Location = New System.Drawing.Point(0, 439)
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.Name = "_Panel1_Toolbars_Dock_Area_1_Bottom"
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.Size = New System.Drawing.Size(374, 0)
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_1_Bottom.UseAppStyling = False
        '
        '_Panel1_Toolbars_Dock_Area_1_Top
        '
        Me._Panel1_Toolbars_Dock_Area_1_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Panel1_Toolbars_Dock_Area_1_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me._Panel1_Toolbars_Dock_Area_1_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Panel1_Toolbars_Dock_Area_1_Top.ForeColor = System.Drawing.Color.Black
        Me._Panel1_Toolbars_Dock_Area_1_Top.Location = New System.Drawing.Point(0, 0)
        Me._Panel1_Toolbars_Dock_Area_1_Top.Name = "_Panel1_Toolbars_Dock_Area_1_Top"
        Me._Panel1_Toolbars_Dock_Area_1_Top.Size = New System.Drawing.Size(374, 32)
        Me._Panel1_Toolbars_Dock_Area_1_Top.ToolbarsManager = Me.IToolbar1
        Me._Panel1_Toolbars_Dock_Area_1_Top.UseAppStyling = False
        '
        'IFormDialogPanel1
        '
        Me.IFormDialogPanel1.AcceptButtonEnabled = True
        Me.IFormDialogPanel1.AcceptButtonText = "OK"
        Me.IFormDialogPanel1.AcceptButtonVisible = True
        Me.IFormDialogPanel1.CanceButtonText = "Cancel"
        Me.IFormDialogPanel1.CancelButtonEnabled = True
        Me.IFormDialogPanel1.CancelButtonVisible = True
        Me.IFormDialogPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.IFormDialogPanel1.Location = New System.Drawing.Point(0, 439)
        Me.IFormDialogPanel1.MaximumSize = New System.Drawing.Size(10000, 38)
        Me.IFormDialogPanel1.MinimumSize = New System.Drawing.Size(30, 38)
        Me.IFormDialogPanel1.Name = "IFormDialogPanel1"
        Me.IFormDialogPanel1.Size = New System.Drawing.Size(760, 38)
        Me.IFormDialogPanel1.TabIndex = 10000
        '
        'ITimeLineUIEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 477)
        Me.Controls.Add(Me.PropertyGrid1)
        Me.Controls.Add(Me.IFormSplitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.IFormDialogPanel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ITimeLineUIEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ITimeLineUIEditor"
        Me.Panel1.ResumeLayout(False)
        CType(Me.lstItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IToolbar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PropertyGrid1 As PropertyGrid
    Friend WithEvents IFormSplitter1 As IFormSplitter
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lstItems As IListView
    Friend WithEvents IToolbar1 As IToolbar
    Friend WithEvents _Panel1_Toolbars_Dock_Area_1_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_1_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_1_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Panel1_Toolbars_Dock_Area_1_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents IFormDialogPanel1 As IFormDialogPanel
End Class
