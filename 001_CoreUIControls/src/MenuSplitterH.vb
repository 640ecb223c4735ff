''' <summary>
''' Draws a fixed-height horizontal separator bar that paints itself with double buffering, with its
''' colors taken from the back colors of the designer panels pn1 and pn2 and exposed as PanelColor1
''' and PanelColor2. Left and right padding are kept in their own fields and copied into the
''' control's Padding by SetPadding whenever either one is set at run time.
''' </summary>
Public Class MenuSplitterH

    Private iPaddingLeft As Integer = 0
    Private iPaddingRight As Integer = 0

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' FixedHeight and the equal minimum and maximum height below hold the bar at exactly 2
        ' pixels tall, while its width may range from 30 to 10000.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer _
                  Or ControlStyles.UserPaint _
                  Or ControlStyles.AllPaintingInWmPaint _
                  Or ControlStyles.FixedHeight, True)
        Me.MinimumSize = New Size(30, 2)
        Me.MaximumSize = New Size(10000, 2)
        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Public Property PanelColor1() As System.Drawing.Color
        Get
            Return pn1.BackColor
        End Get
        Set(value As System.Drawing.Color)
            pn1.BackColor = value
        End Set
    End Property

    Public Property PanelColor2() As System.Drawing.Color
        Get
            Return pn2.BackColor
        End Get
        Set(value As System.Drawing.Color)
            pn2.BackColor = value
        End Set
    End Property

    Public Property PaddingLeft() As Integer
        Get
            Return iPaddingLeft
        End Get
        Set(ByVal value As Integer)
            iPaddingLeft = value
            ' In design mode the value is only stored, and Padding keeps whatever it had before.
            If Not DesignMode Then
                SetPadding()
            End If
        End Set
    End Property

    Public Property PaddingRight() As Integer
        Get
            Return iPaddingRight
        End Get
        Set(ByVal value As Integer)
            iPaddingRight = value
            If Not DesignMode Then
                SetPadding()
            End If
        End Set
    End Property

    Private Sub SetPadding()
        ' Only the horizontal sides are set; top and bottom are always zero.
        Me.Padding = New Padding(PaddingLeft, 0, PaddingRight, 0)
    End Sub
End Class
