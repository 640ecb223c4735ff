Imports System
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Imports CT = System.ComponentModel.TypeConverter

''' <summary>
''' Represent an improved panel object.
''' </summary>
Public Class IFramePanel
    Inherits Panel

    ''' <summary>
    ''' Frame image
    ''' </summary>
    Private iImage As Image = Nothing
    ''' <summary>
    ''' Panel caption
    ''' </summary>
    Private iCaption As String = ""
    ''' <summary>
    ''' Border color
    ''' </summary>
    Private iBorderColor As Color = Color.FromArgb(180, 180, 180)

    Public Sub New()
        MyBase.New()

        ' UserPaint with AllPaintingInWmPaint and double buffering draws the frame in one pass
        ' without flicker. SupportsTransparentBackColor allows a transparent BackColor.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or _
        ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer, True)

        ' The 25 pixel top padding keeps docked children below the caption strip. The 1 pixel
        ' sides keep them off the border. Padding is hidden from serialization, so this value is
        ' reapplied on every construction.
        Me.Padding = New Padding(1, 25, 1, 1)
    End Sub

    ''' <summary>
    ''' Set the default padding to avoit it usage in the CodeDOM during serialization
    ''' </summary>
    <Browsable(False), _
    DebuggerBrowsable(DebuggerBrowsableState.Never), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property Padding() As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal value As Padding)
            MyBase.Padding = value
        End Set
    End Property


#Region "Paint"

    ''' <summary>
    ''' Draws a one pixel border around the panel.
    ''' </summary>
    Private Sub IFramePanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Using p1 As New Pen(iBorderColor)
            ' DrawRectangle covers width + 1 pixels, so a 100 pixel wide panel is outlined from x
            ' = 0 to x = 99.
            e.Graphics.DrawRectangle(p1, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
        End Using
    End Sub

    Private Sub IFramePanel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Accède à ou attribut une image à la bordure du panel
    ''' </summary>
    Public Property Image() As Image
        Get
            Return iImage
        End Get
        Set(ByVal Value As Image)
            iImage = Value
            ' False limits the repaint to this panel and leaves child controls alone.
            Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' Accède à ou attribut un titre pour la bordure
    ''' </summary>
    Public Property Caption() As String
        Get
            Return iCaption
        End Get
        Set(ByVal Value As String)
            iCaption = Value
            Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' Accède à ou attribut une couleur pour la bordure du panel
    ''' </summary>
    Public Property BorderColor() As Color
        Get
            Return iBorderColor
        End Get
        Set(ByVal value As Color)
            iBorderColor = value
            Invalidate(False)
        End Set
    End Property

#End Region

End Class
