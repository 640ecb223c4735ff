''' <summary>
''' Owner-drawn drop-down button of a form header (the grid-layout button of IFormHeaderWithSearch):
''' its Image and a small arrow, on a hover/pressed background. Click is raised as for any control.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class IFormButtonDropdown
  Inherits Control

  Private iImage As Image = Nothing
  ''' <summary>
  ''' Hover and pressed state only pick the background drawn in OnPaint; a pressed look wins over
  ''' hover.
  ''' </summary>
  Private IsHovered As Boolean = False
  Private IsPressed As Boolean = False

  Public Sub New()
    MyBase.New()
    ' SupportsTransparentBackColor is needed for the transparent BackColor set below.
    SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or
             ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    Me.BackColor = Color.Transparent
    Me.Size = New Size(36, 28)
    Me.Cursor = Cursors.Hand
  End Sub

  Public Property Image As Image
    Get
      Return iImage
    End Get
    Set(value As Image)
      iImage = value
      Invalidate()
    End Set
  End Property

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    MyBase.OnPaint(e)
    ' The width and height are one less than the padded area so that DrawRectangle's outline stays
    ' inside the control.
    Dim r = New Rectangle(Padding.Left, Padding.Top, Width - Padding.Horizontal - 1, Height - Padding.Vertical - 1)
    If IsPressed OrElse IsHovered Then
      Using br As New SolidBrush(If(IsPressed, IStyle.Toolbar.ToolbarItemBackColorPressed, IStyle.Toolbar.ToolbarItemBackColorHotTrack))
        e.Graphics.FillRectangle(br, r)
      End Using
      Using pn As New Pen(If(IsPressed, IStyle.Toolbar.ToolbarItemBorderColorPressed, IStyle.Toolbar.ToolbarItemBorderColorHotTrack))
        e.Graphics.DrawRectangle(pn, r)
      End Using
    End If
    ' The last 10 pixels of r hold the arrow, and the image is centred in the space left of it.
    ' With the default 36x28 size, no padding and a 16-pixel image: r is 35 wide, arrowLeft is 25
    ' and x is (25 - 16) \ 2 = 4.
    Dim arrowLeft = r.Right - 10
    If iImage IsNot Nothing Then
      Dim x = r.Left + Math.Max(0, (arrowLeft - r.Left - iImage.Width) \ 2)
      Dim y = r.Top + Math.Max(0, (r.Height - iImage.Height) \ 2)
      e.Graphics.DrawImage(iImage, x, y, iImage.Width, iImage.Height)
    End If
    ' The arrow is 6 pixels wide and 3 high; at height 28, cy is 13 and the points are (25,12),
    ' (31,12) and (28,15).
    Dim cy = r.Top + r.Height \ 2
    Using br As New SolidBrush(IStyle.BaseForeColor2)
      e.Graphics.FillPolygon(br, {New Point(arrowLeft, cy - 1), New Point(arrowLeft + 6, cy - 1), New Point(arrowLeft + 3, cy + 2)})
    End Using
  End Sub

  Protected Overrides Sub OnMouseEnter(e As EventArgs)
    IsHovered = True : Invalidate()
    MyBase.OnMouseEnter(e)
  End Sub

  Protected Overrides Sub OnMouseLeave(e As EventArgs)
    ' Leaving also clears the pressed look, so a press dragged out of the control shows no pressed
    ' state.
    IsHovered = False : IsPressed = False : Invalidate()
    MyBase.OnMouseLeave(e)
  End Sub

  Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
    If e.Button = MouseButtons.Left Then IsPressed = True : Invalidate()
    MyBase.OnMouseDown(e)
  End Sub

  Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
    ' Any button release clears the pressed look, although only a left press sets it.
    IsPressed = False : Invalidate()
    MyBase.OnMouseUp(e)
  End Sub
End Class
