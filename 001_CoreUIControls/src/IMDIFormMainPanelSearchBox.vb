' Shows a fixed-size search field: a borderless, dark-styled text editor fills the panel, while
' the panel paints the rounded frame and a search icon around it. The constructor configures the
' editor and adds it as the only child. The Layout handler then pins the size and padding, which
' decides how much room the docked editor gets. The Paint handler draws the frame pieces and icon
' into the padding, so the editor never covers them.
Imports System.ComponentModel
Imports Ixleza.ERP.Culture.Translation
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Public Class IMDIFormMainPanelSearchBox
    Inherits System.Windows.Forms.Panel

#Region " Windows Form Designer generated code "

    Friend WithEvents TxtMainSearch As New ITextEditor

#End Region

    Public Sub New()

        Me.DoubleBuffered = True

        With Me.TxtMainSearch
            .Dock = DockStyle.Fill
            .BorderStyle = UIElementBorderStyle.None
            .UseOsThemes = DefaultableBoolean.False
            .UseAppStyling = False

            ' With autosize off the editor takes the docked height, 27 - 2 - 2 = 23 px.
            .AutoSize = False

            .NullText = "Vyhledat v systému..."
            .NullTextAppearance.ForeColor = System.Drawing.Color.DimGray
            .NullTextAppearance.FontData.SizeInPoints = 8

            .Appearance.BackColor = System.Drawing.Color.FromArgb(31, 43, 49)
            .Appearance.ForeColor = System.Drawing.Color.White
            .Appearance.FontData.SizeInPoints = 10

            .AutoTranslate = True
            .ShowFocus = False
        End With

        Me.Controls.Add(TxtMainSearch)

    End Sub

    Private Sub IMDIFormMainPanelSearchBox_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        Me.BackColor = Color.Transparent
        ' The editor spans x 12 to 210 at the forced width of 240, leaving the 30 px on the right
        ' free for the icon.
        Me.Padding = New Padding(12, 2, 30, 2)
        ' Any size a caller sets is overwritten again on every layout pass.
        Me.Height = 27
        Me.Width = 240
    End Sub

    Private Sub IMDIFormMainPanelSearchBox_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Using bmp = My.Resources.main_search_left
            e.Graphics.DrawImageUnscaled(bmp, 0, 0, 14, 27)
        End Using

        Using bmp = My.Resources.main_search_right
            ' The right cap is drawn at x 226 when the width is 240.
            e.Graphics.DrawImageUnscaled(bmp, Me.Width - 14, 0, 14, 27)
        End Using

        Using bmp = My.Resources.main_search_middle
            Using lbr = New TextureBrush(bmp)
                ' At width 240 the tiled middle covers x 14 to 226, meeting both caps exactly.
                e.Graphics.FillRectangle(lbr, 14, 0, Me.Width - 14 - 14, 27)
            End Using
        End Using

        Using bmp = My.Resources.main_search
            ' The icon sits at x 215 to 231 when the width is 240, inside the right padding and
            ' clear of the editor.
            e.Graphics.DrawImageUnscaled(bmp, Me.Width - 25, 5, 16, 16)
        End Using

    End Sub

    ''' <summary>
    ''' Hides the inherited property from the designer and from IntelliSense, while reads and writes
    ''' still reach the base panel.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads Property BackgroundImage As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(value As Image)
            MyBase.BackgroundImage = value
        End Set
    End Property
End Class
