Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Blue caption bar of a borderless IMDIForm. Docked at the top, it draws the caption text and
''' hosts child controls (the terminal client puts its toolbar panel in it). Dragging it moves the
''' form and a double click toggles maximized and normal, as a window caption does.
''' </summary>
Public Class IMDIFormCaption_Blue
  Inherits Panel
  Implements IMDIFormCaptionExtensionSupport

  Public Shared ReadOnly Property CaptionBackColor As Color = Color.FromArgb(0, 84, 153)
  Public Shared ReadOnly Property CaptionBackColor2 As Color = Color.FromArgb(0, 114, 198)
  Public Shared ReadOnly Property CaptionForeColor As Color = Color.White

  Private iCaption As String = ""
  ''' <summary>Screen point of the press that started a drag; Nothing while no drag runs.</summary>
  Private DragStart As Point? = Nothing
  Private DragFormLocation As Point

  Public Sub New()
    MyBase.New()
    SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or
             ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    Me.Dock = DockStyle.Top
    Me.Height = 32
    Me.BackColor = CaptionBackColor
    Me.ForeColor = CaptionForeColor
  End Sub

  ''' <summary>Text drawn at the left of the bar. Empty draws the parent form's Text.</summary>
  <Category("Appearance"), DefaultValue("")>
  Public Property Caption As String
    Get
      Return iCaption
    End Get
    Set(value As String)
      iCaption = If(value, "")
      Invalidate()
    End Set
  End Property

  ''' <summary>The caption that is drawn: Caption, or the form's Text when Caption is empty.</summary>
  <Browsable(False)>
  Public ReadOnly Property DisplayCaption As String
    Get
      If iCaption <> "" Then Return iCaption
      Dim f = FindForm()
      Return If(f Is Nothing, "", f.Text)
    End Get
  End Property

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    Dim r = ClientRectangle
    If r.Width <= 0 OrElse r.Height <= 0 Then Exit Sub
    Using br As New LinearGradientBrush(r, CaptionBackColor, CaptionBackColor2, LinearGradientMode.Vertical)
      e.Graphics.FillRectangle(br, r)
    End Using
    Dim textRect As New Rectangle(8, 0, Math.Max(0, r.Width - 16), r.Height)
    Using f As New Font(Me.Font.FontFamily, 10, FontStyle.Regular)
      TextRenderer.DrawText(e.Graphics, DisplayCaption, f, textRect, ForeColor,
                            TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Using
    MyBase.OnPaint(e)
  End Sub

  ''' <summary>The form whose Text is drawn while Caption is empty; it repaints the bar when its Text changes.</summary>
  Private WithEvents CaptionForm As Form

  Protected Overrides Sub OnParentChanged(e As EventArgs)
    MyBase.OnParentChanged(e)
    CaptionForm = FindForm()
  End Sub

  Protected Overrides Sub OnHandleCreated(e As EventArgs)
    MyBase.OnHandleCreated(e)
    CaptionForm = FindForm()
  End Sub

  Private Sub CaptionForm_TextChanged(sender As Object, e As EventArgs) Handles CaptionForm.TextChanged
    If iCaption = "" Then Invalidate()
  End Sub

#Region " Moving the form "
  Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
    MyBase.OnMouseDown(e)
    Dim f = FindForm()
    If f Is Nothing OrElse e.Button <> MouseButtons.Left Then Exit Sub
    If e.Clicks = 2 Then
      ToggleMaximized(f)
      DragStart = Nothing
    ElseIf f.WindowState = FormWindowState.Normal Then
      DragStart = Control.MousePosition
      DragFormLocation = f.Location
    End If
  End Sub

  Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
    MyBase.OnMouseMove(e)
    If DragStart Is Nothing OrElse e.Button <> MouseButtons.Left Then Exit Sub
    Dim f = FindForm()
    If f Is Nothing Then Exit Sub
    Dim p = Control.MousePosition
    f.Location = New Point(DragFormLocation.X + p.X - DragStart.Value.X, DragFormLocation.Y + p.Y - DragStart.Value.Y)
  End Sub

  Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
    MyBase.OnMouseUp(e)
    DragStart = Nothing
  End Sub

  ''' <summary>Maximized becomes Normal and Normal becomes Maximized; Minimized stays.</summary>
  Public Shared Sub ToggleMaximized(f As Form)
    If f.WindowState = FormWindowState.Maximized Then
      f.WindowState = FormWindowState.Normal
    ElseIf f.WindowState = FormWindowState.Normal Then
      f.WindowState = FormWindowState.Maximized
    End If
  End Sub
#End Region

  Private Property IMDIFormCaptionExtensionSupport_Visible As Boolean Implements IMDIFormCaptionExtensionSupport.Visible
    Get
      Return Me.Visible
    End Get
    Set(value As Boolean)
      Me.Visible = value
    End Set
  End Property
End Class
