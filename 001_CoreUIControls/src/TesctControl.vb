''' <summary>
''' Placeholder user control of the TestForm harness: a 150×150 framed area that shows its name,
''' so the harness has a child in its fill panel.
''' </summary>
Public Class TesctControl
  Inherits UserControl

  Public Sub New()
    MyBase.New()
    SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    Me.Size = New Size(150, 150)
    Me.BackColor = Color.White
  End Sub

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    MyBase.OnPaint(e)
    Using pn As New Pen(Color.FromArgb(180, 180, 180))
      e.Graphics.DrawRectangle(pn, 0, 0, Width - 1, Height - 1)
    End Using
    TextRenderer.DrawText(e.Graphics, Name, Font, ClientRectangle, Color.DimGray,
                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
  End Sub
End Class
