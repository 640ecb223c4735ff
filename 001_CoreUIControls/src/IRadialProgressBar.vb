Imports System.Drawing.Drawing2D

<System.ComponentModel.DesignTimeVisible(True)> Public Class IRadialProgressBar : Inherits Core.UI.Controls.IUserControl
    ''' <summary>
    ''' Percentage the control shows. It is set only by the constructor and RedrawControl, and each
    ''' paint reads it.
    ''' </summary>
    Private iPercent As Integer = 0
    Private gr As Graphics = Nothing

    Public Sub New(ByVal Percent As Integer)
        InitializeComponent()
        iPercent = Percent
        ' User painting with optimized double buffering means the Paint handler draws the whole
        ' control itself. SupportsTransparentBackColor lets BackColor be transparent.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)

    End Sub
    Private Sub DrawProgress(ByVal g As Graphics, _
                            ByVal rect As Rectangle, _
                            ByVal percentage As Single)
        ' тригонометрия
        ' определение градуса
        Dim angle As Single = 3.6 * percentage
        Dim remainder As Single = 360.0F - angle

        ' рисуем дуги
        Using brush As Pen = New Pen(Color.LightSeaGreen, 2.0F)
            Using bbrush As Pen = New Pen(Color.LightGray, 2.0F)
                ' делаем красиво
                g.SmoothingMode = SmoothingMode.AntiAlias
                ' GDI+ measures angles clockwise from three o'clock, so a start of -90 begins the
                ' arc at twelve o'clock.
                g.DrawArc(brush, rect, -90.0F, angle)
                ' рисуем остальное 
                g.DrawArc(bbrush, rect, angle - 90.0F, remainder)
            End Using
        End Using

        ' now draw the text
        Using fnt As Font = New Font(Font.FontFamily, 10.0F)
            Dim str As String = percentage.ToString() & "%"
            Dim sf As Size = TextRenderer.MeasureText(str, fnt)

            ' центрируем
            Dim pnt As Point = New Point(CInt(rect.Left + (rect.Width / 2) - (sf.Width / 2)), _
                                            CInt(rect.Top + (rect.Height / 2) - (sf.Height / 2)))
            g.DrawString(str, fnt, Brushes.LightGray, pnt)
        End Using
    End Sub
    Private Sub IRadialProgressBar_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' рисуем дуги
        DrawProgress(e.Graphics, New Rectangle(5, 5, Width - 10, Height - 10), Me.iPercent)
    End Sub

    Public Sub RedrawControl(ByVal Percent As Integer)
        iPercent = Percent
        ' Invalidate only queues a repaint. The Paint handler then draws with the new value.
        Invalidate()
    End Sub

End Class
