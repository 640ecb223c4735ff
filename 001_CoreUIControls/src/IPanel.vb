' Panel that draws its own one-pixel border in a chosen color instead of the base border. The
' BorderStyle setter stores the style, keeps the base style at None and adjusts the padding. The
' Paint handler draws the border only for FixedSingle, and Resize repaints it at the new edges.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel.Design
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars

Public Class IPanel

#Region "Private Members"
    Private iBorderStyle As BorderStyle = BorderStyle.None
    Private iBorderColor As Color = Color.Gray
#End Region

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' Double buffering and a transparent background are set once, at construction.
        Me.DoubleBuffered = True
        Me.BackColor = Color.Transparent
    End Sub

#Region "!BorderStyle"
    Public Property BorderStyle() As BorderStyle
        Get
            Return iBorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            iBorderStyle = value
            SetPadding()
            Me.Invalidate(False)
            ' The base border is always turned off, so only the custom border is drawn.
            MyBase.BorderStyle = BorderStyle.None
        End Set
    End Property

    ''' <summary>
    ''' With FixedSingle, sides with zero padding get 1 pixel so docked children do not cover the
    ''' border, e.g. (0,5,0,0) becomes (1,5,1,1); with any other style, sides of exactly 1 go back
    ''' to 0, including a 1 the caller set. Padding is assigned only when it changes.
    ''' </summary>
    Private Sub SetPadding()
        If BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
            Dim NewPadding As Padding = Me.Padding
            If Me.Padding.Left = 0 Then NewPadding.Left = 1
            If Me.Padding.Right = 0 Then NewPadding.Right = 1
            If Me.Padding.Top = 0 Then NewPadding.Top = 1
            If Me.Padding.Bottom = 0 Then NewPadding.Bottom = 1
            If Not Me.Padding.Equals(NewPadding) Then Me.Padding = NewPadding
        Else
            Dim NewPadding As Padding = Me.Padding
            If Me.Padding.Left = 1 Then NewPadding.Left = 0
            If Me.Padding.Right = 1 Then NewPadding.Right = 0
            If Me.Padding.Top = 1 Then NewPadding.Top = 0
            If Me.Padding.Bottom = 1 Then NewPadding.Bottom = 0
            If Not Me.Padding.Equals(NewPadding) Then Me.Padding = NewPadding
        End If
    End Sub
#End Region

#Region "!BorderColor"
    Public Property BorderColor() As Color
        Get
            Return iBorderColor
        End Get
        Set(ByVal value As Color)
            iBorderColor = value
            Me.Invalidate(False)
        End Set
    End Property
#End Region

    Private Sub IPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
            Using Pen As New Pen(BorderColor)
                Dim CRect As Rectangle = Me.ClientRectangle
                ControlPaint.DrawBorder(e.Graphics, CRect, BorderColor, ButtonBorderStyle.Solid)
            End Using
        End If
    End Sub

    Private Sub IPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The border is drawn along the client edge, so a visible panel is repainted in full after
        ' each resize.
        If BorderStyle = Windows.Forms.BorderStyle.FixedSingle And Me.Visible = True Then Me.Invalidate(False)
    End Sub
End Class
