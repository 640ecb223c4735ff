<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IFormShortcutOverview
    Inherits IForm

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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.IFormDialogPanel1 = New Core.UI.Controls.IFormDialogPanel()
        Me.IFormMainBar1 = New Core.UI.Controls.IFormHeader()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(15)
        Me.Panel1.Size = New System.Drawing.Size(482, 511)
        Me.Panel1.TabIndex = 1
        '
        'IFormDialogPanel1
        '
        Me.IFormDialogPanel1.AcceptButtonEnabled = True
        Me.IFormDialogPanel1.AcceptButtonText = "OK"
        Me.IFormDialogPanel1.AcceptButtonVisible = False
        Me.IFormDialogPanel1.CanceButtonText = "Zavřít"
        Me.IFormDialogPanel1.CancelButtonEnabled = True
        Me.IFormDialogPanel1.CancelButtonVisible = True
        Me.IFormDialogPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.IFormDialogPanel1.Location = New System.Drawing.Point(0, 546)
        Me.IFormDialogPanel1.Name = "IFormDialogPanel1"
        Me.IFormDialogPanel1.Size = New System.Drawing.Size(482, 38)
        Me.IFormDialogPanel1.TabIndex = 10000
        '
        'IFormMainBar1
        '
        Me.IFormMainBar1.AutoTranslate = True
        Me.IFormMainBar1.Description = ""
        Me.IFormMainBar1.Description2 = ""
        Me.IFormMainBar1.FormConfigureButton = False
        Me.IFormMainBar1.FormController = True
        Me.IFormMainBar1.Image = Nothing
        Me.IFormMainBar1.ImageSize = New System.Drawing.Size(24, 24)
        Me.IFormMainBar1.Location = New System.Drawing.Point(0, 0)
        Me.IFormMainBar1.MainToolbar = Nothing
        Me.IFormMainBar1.Name = "IFormMainBar1"
        Me.IFormMainBar1.Padding = New System.Windows.Forms.Padding(169, 0, 0, 0)
        Me.IFormMainBar1.PaintSeparator = False
        Me.IFormMainBar1.Size = New System.Drawing.Size(482, 35)
        Me.IFormMainBar1.TabIndex = 10001
        Me.IFormMainBar1.Text = "Klávesové zkratky"
        '
        'IFormShortcutOverview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(482, 584)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.IFormDialogPanel1)
        Me.Controls.Add(Me.IFormMainBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "IFormShortcutOverview"
        Me.OverrideStartLocation = Core.UI.Controls.IForm.StartLocation.MDIChildLocationFromTop
        Me.OverrideStartSize = Core.UI.Controls.IForm.StartSize.MDIChildSizeHeight
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Klávesové zkratky"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents IFormDialogPanel1 As Controls.IFormDialogPanel
    Friend WithEvents IFormMainBar1 As Controls.IFormHeader
End Class
