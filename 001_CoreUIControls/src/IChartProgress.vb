''' <summary>
''' Puts this fill-docked control into one of three states: UA1 running and shown, everything hidden
''' with UA1 stopped, or Panel1 shown with UA1 stopped. Each method sets every flag, so they can be
''' called in any order.
''' </summary>
Public Class IChartProgress

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub StartProgress()
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        UA1.Visible = True
        UA1.Start()
        Panel1.Visible = False
        Me.Visible = True
    End Sub
    Public Sub StopProgress()
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        UA1.Visible = False
        UA1.Stop()
        Panel1.Visible = False
        Me.Visible = False
    End Sub
    Public Sub ShowNoData()
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Panel1.Visible = True
        UA1.Visible = False
        UA1.Stop()
        Me.Visible = True
    End Sub

End Class
