''' <summary>
''' Draws a vertical separator bar locked to 2 pixels wide, with its colors taken from the back
''' colors of pn1 and pn2. Top and bottom padding are kept in fields and copied into Padding by
''' SetPadding.
''' </summary>
Public Class MenuSplitterV

    Private iPaddingTop As Integer = 0
    Private iPaddingBottom As Integer = 0

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        Me.MinimumSize = New Size(2, 2)
        ' The equal minimum and maximum width pin the bar at 2 pixels wide, while its height may
        ' grow from 2 to 10000.
        Me.MaximumSize = New Size(2, 10000)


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

    Public Property PaddingTop() As Integer
        Get
            Return iPaddingTop
        End Get
        Set(ByVal value As Integer)
            iPaddingTop = value
            ' Unlike the horizontal splitter, this applies the padding in design mode too.
            SetPadding()
        End Set
    End Property

    Public Property PaddingBottom() As Integer
        Get
            Return iPaddingBottom
        End Get
        Set(ByVal value As Integer)
            iPaddingBottom = value
            SetPadding()
        End Set
    End Property

    Private Sub SetPadding()
        Me.Padding = New Padding(0, iPaddingTop, 0, iPaddingBottom)
    End Sub


End Class
