<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MenuSplitterV
    Inherits IUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nella finestra di modifica del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pn1 = New System.Windows.Forms.Panel()
        Me.pn2 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'pn1
        '
        Me.pn1.BackColor = System.Drawing.Color.Silver
        Me.pn1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pn1.Location = New System.Drawing.Point(0, 0)
        Me.pn1.Name = "pn1"
        Me.pn1.Size = New System.Drawing.Size(1, 150)
        Me.pn1.TabIndex = 0
        '
        'pn2
        '
        Me.pn2.BackColor = System.Drawing.Color.DimGray
        Me.pn2.Dock = System.Windows.Forms.DockStyle.Right
        Me.pn2.Location = New System.Drawing.Point(1, 0)
        Me.pn2.Name = "pn2"
        Me.pn2.Size = New System.Drawing.Size(1, 150)
        Me.pn2.TabIndex = 1
        '
        'MenuSplitterV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pn2)
        Me.Controls.Add(Me.pn1)
        Me.Name = "MenuSplitterV"
        Me.Size = New System.Drawing.Size(2, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pn1 As System.Windows.Forms.Panel
    Friend WithEvents pn2 As System.Windows.Forms.Panel

End Class
