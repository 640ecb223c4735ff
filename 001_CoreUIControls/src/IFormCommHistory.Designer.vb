<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IFormCommHistory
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
        Me.IFormHeaderWithSearch1 = New Core.UI.Controls.IFormHeaderWithSearch()
        Me.SuspendLayout()
        '
        'IFormHeaderWithSearch1
        '
        Me.IFormHeaderWithSearch1.AutoTranslate = True
        Me.IFormHeaderWithSearch1.DateFrom = New Date(2020, 9, 30, 15, 51, 58, 509)
        Me.IFormHeaderWithSearch1.DateSelectorType = Core.UI.Controls.IFormMainBarToolbox.DateSelectorTypes.FromToDate
        Me.IFormHeaderWithSearch1.DateTo = New Date(2020, 10, 30, 15, 51, 58, 509)
        Me.IFormHeaderWithSearch1.DefaultSearchOptions = Core.UI.Controls.SearchOptions.StartWith
        Me.IFormHeaderWithSearch1.Description = ""
        Me.IFormHeaderWithSearch1.Description2 = ""
        Me.IFormHeaderWithSearch1.FiscalMonthAllowsNull = False
        Me.IFormHeaderWithSearch1.FormCommunicationHistory = False
        Me.IFormHeaderWithSearch1.FormConfigureButton = False
        Me.IFormHeaderWithSearch1.FormController = False
        Me.IFormHeaderWithSearch1.Image = Nothing
        Me.IFormHeaderWithSearch1.ImageSize = New System.Drawing.Size(24, 24)
        Me.IFormHeaderWithSearch1.Location = New System.Drawing.Point(0, 0)
        Me.IFormHeaderWithSearch1.MainToolbar = Nothing
        Me.IFormHeaderWithSearch1.Name = "IFormHeaderWithSearch1"
        Me.IFormHeaderWithSearch1.Padding = New System.Windows.Forms.Padding(237, 0, 0, 0)
        Me.IFormHeaderWithSearch1.PaintSeparator = False
        Me.IFormHeaderWithSearch1.SearchText = ""
        Me.IFormHeaderWithSearch1.Size = New System.Drawing.Size(1054, 35)
        Me.IFormHeaderWithSearch1.StartDateRange = Core.UI.Controls.Enums.StartDateRanges.LastMonth
        Me.IFormHeaderWithSearch1.TabIndex = 0
        Me.IFormHeaderWithSearch1.Text = "IFormHeaderWithSearch1"
        Me.IFormHeaderWithSearch1.ViewGridLayoutButton = False
        Me.IFormHeaderWithSearch1.ViewSearchField = True
        Me.IFormHeaderWithSearch1.ViewToolBox = True
        '
        'IFormCommHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1054, 678)
        Me.Controls.Add(Me.IFormHeaderWithSearch1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "IFormCommHistory"
        Me.Text = "IFormCommHistory"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents IFormHeaderWithSearch1 As Core.UI.Controls.IFormHeaderWithSearch

End Class
