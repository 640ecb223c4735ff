<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IRadialProgressBar
    Inherits IUserControl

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

    'Требуется для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее модификации используйте конструктор форм Windows Form.  
    'Не изменяйте в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'IRadialProgressBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "IRadialProgressBar"
        Me.Size = New System.Drawing.Size(107, 101)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents UltraGauge1 As Infragistics.Win.UltraWinGauge.UltraGauge
End Class
