<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IFormSearchFieldHistoryList
    Inherits IUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.IListView1 = New Core.UI.Controls.IListView()
        CType(Me.IListView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IListView1
        '
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.IListView1.Appearance = Appearance1
        Me.IListView1.AutoKeyboardSearch = False
        Me.IListView1.AutoTranslate = True
        Me.IListView1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.IListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IListView1.GesturesEnabled = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.FontData.SizeInPoints = 10.0!
        Me.IListView1.ItemSettings.Appearance = Appearance2
        Me.IListView1.ItemSettings.DefaultImage = Global.Core.UI.Controls.My.Resources.Resources.ico_hist
        Me.IListView1.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.[Single]
        Me.IListView1.Location = New System.Drawing.Point(0, 0)
        Me.IListView1.Name = "IListView1"
        Me.IListView1.ShowGroups = False
        Me.IListView1.Size = New System.Drawing.Size(395, 314)
        Me.IListView1.TabIndex = 0
        Me.IListView1.Text = "lstHistory"
        Me.IListView1.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.IListView1.ViewSettingsDetails.AllowColumnMoving = False
        Me.IListView1.ViewSettingsDetails.AllowColumnSizing = False
        Me.IListView1.ViewSettingsDetails.AllowColumnSorting = False
        Me.IListView1.ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
        Appearance3.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance3.BorderColor = System.Drawing.Color.Transparent
        Appearance3.BorderColor2 = System.Drawing.Color.Transparent
        Appearance3.BorderColor3DBase = System.Drawing.Color.Transparent
        Me.IListView1.ViewSettingsDetails.ColumnHeaderAppearance = Appearance3
        Me.IListView1.ViewSettingsDetails.ColumnHeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.IListView1.ViewSettingsDetails.FullRowSelect = True
        '
        'IFormSearchFieldHistoryList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.IListView1)
        Me.Name = "IFormSearchFieldHistoryList"
        Me.Size = New System.Drawing.Size(395, 314)
        CType(Me.IListView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents IListView1 As UI.Controls.IListView
End Class
