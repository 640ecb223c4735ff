<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IProgressAnimation
    Inherits IProgressBar

    'Control overrides dispose to clean up the component list.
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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'IProgressAnimation
        '
        Me.Name = "IProgressAnimation"
        Me.Size = New System.Drawing.Size(449, 187)
        Me.ResumeLayout(False)

    End Sub

End Class
