' Provides a base user control that can cover itself with a full-size "no data" label or with a
' progress panel whose bar is animated from a background thread. Each overlay is created lazily on
' first show and kept afterward, only being hidden, and the Resize handler keeps its size in step
' with the control. ProgressShow starts the animation, while ProgressHide or disposal stops it;
' the worker posts each step to the UI thread with BeginInvoke. DesignMode is replaced by a check
' of the host process name, cached after the first read.
Imports Ixleza.ERP.Culture

''' <summary>
''' Calrefen UserControl
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.Design.Serialization.DesignerSerializer(GetType(FormSerializer), GetType(System.ComponentModel.Design.Serialization.CodeDomSerializer))> _
Public Class IUserControl
    Implements ITranslatable

#Region "Variables"
    Private IsDesignMode As Boolean? = Nothing
    Private NoDataLabel As ILabel
    Private InternalProgressCover As IPanel
    Private InternalProgress As IProgressBar

    Private AnimationIsRunning As Boolean = False
    Private AnimationIndex As Integer = 0
    Private AnimationThread As System.Threading.Thread = Nothing
#End Region

    Public Sub New()
        InitializeComponent()
        Me.SuspendLayout()
        Me.DoubleBuffered = True
        Me.BackColor = IStyle.BaseBackColor
        Me.ResumeLayout(False)
    End Sub
    ''' <summary>
    ''' Localize Control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Translate() Implements ITranslatable.Translate

    End Sub
    ''' <summary>
    ''' Identifier, contains form name by default
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Property TranslationName As String = ""

    Public Shadows ReadOnly Property DesignMode As Boolean
        Get

            ' Decided by the process name only: True whenever its lower-cased name contains
            ' devenv. The result is cached in the nullable field after the first read.
            If Not IsDesignMode.HasValue Then
                Using _Process As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess
                    If _Process.ProcessName.ToLower.Contains("devenv") Then
                        IsDesignMode = True
                    Else
                        IsDesignMode = False
                    End If
                End Using
            End If

            Return IsDesignMode.Value

        End Get
    End Property

    Public Sub NodataShow()
        If NoDataLabel Is Nothing Then
            NoDataLabel = New ILabel
            NoDataLabel.Padding = New Size(15, 10)
            ' The text is translated only when the label is first created; later calls reuse the
            ' same label and text.
            NoDataLabel.Text = Translation.Translate(Ixleza.ERP.Texts.NoDataToShow)
            NoDataLabel.Appearance.FontData.SizeInPoints = 10
            NoDataLabel.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            NoDataLabel.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            Me.Controls.Add(NoDataLabel)
        End If
        ' Setzen der letzten Werte
        NoDataLabel.Location = New Point(0, 0)
        ' Location, size and z-order are reapplied on each call so a reused label covers the whole
        ' control and sits above any controls added since.
        NoDataLabel.Size = New Size(Me.Width, Me.Height)
        NoDataLabel.BringToFront()
        NoDataLabel.Show()
    End Sub

    Public Sub NodataHide()
        If NoDataLabel IsNot Nothing Then
            NoDataLabel.Hide()
        End If
    End Sub

    Public Sub ProgressShow()

        If InternalProgressCover Is Nothing Then
            InternalProgressCover = New IPanel
            InternalProgressCover.Padding = New Padding(10)
            Me.Controls.Add(InternalProgressCover)
        End If
        If InternalProgress Is Nothing Then
            InternalProgress = New Core.UI.Controls.IProgressBar
            InternalProgress.Text = Translation.Translate(Ixleza.ERP.Texts.ProgressBarText)
            InternalProgressCover.Controls.Add(InternalProgress)
            ' Docked to the top inside the cover, whose padding of 10 keeps the bar 10 pixels in
            ' from the cover's edges.
            InternalProgress.Dock = DockStyle.Top
        End If

        ' Setzen der letzten Werte
        InternalProgressCover.Location = New Point(0, 0)
        InternalProgressCover.Size = New Size(Me.Width, Me.Height)
        InternalProgressCover.BringToFront()
        InternalProgressCover.Show()
        ' Each call starts a new worker; an older worker ends at its next loop check because
        ' AnimationThread no longer points to it.
        AnimationStart()

    End Sub

    Public Sub ProgressHide()
        If InternalProgressCover IsNot Nothing Then
            InternalProgressCover.Hide()
            AnimationStop()
        End If
    End Sub

    Private Sub AnimationStart()
        AnimationIndex = 0
        AnimationIsRunning = True
        Dim work As System.Threading.Thread = New System.Threading.Thread(AddressOf Animate)
        work.IsBackground = True
        AnimationThread = work
        work.Start()
    End Sub

    Private Sub Animate()
        ' Exits when AnimationStop clears the flag or a newer AnimationStart has replaced
        ' AnimationThread; the condition is checked once every 250 ms.
        While (AnimationIsRunning AndAlso System.Threading.Thread.CurrentThread Is AnimationThread)
            AnimationIndex += 1
            ' The bar cycles through 1 to 99 and then 0: from 99 the increment gives 100, which
            ' wraps to 0, so a full cycle takes 100 steps of 250 ms, or 25 seconds.
            If AnimationIndex >= 100 Then AnimationIndex = 0
            ' Copied to a local so the posted lambda uses this step's value, not whatever
            ' AnimationIndex holds by the time the UI thread runs it.
            Dim value As Integer = AnimationIndex
            Try
                ' BeginInvoke posts the update to the UI thread without waiting, because the bar
                ' may only be changed from the thread that owns its handle.
                InternalProgress.BeginInvoke(New Action(Sub()
                                                            If Not InternalProgress.IsDisposed Then InternalProgress.Value = value
                                                        End Sub))
            Catch ex As InvalidOperationException
                ' No window handle available; skip this step.
            End Try
            System.Threading.Thread.Sleep(250)
        End While
    End Sub

    Private Sub AnimationStop()
        AnimationIsRunning = False
        AnimationIndex = 0
    End Sub

    ''' <summary>
    ''' Stops the worker before disposing the overlays; any posted update that arrives afterward is
    ''' skipped by the IsDisposed check.
    ''' </summary>
    Private Sub IUserControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        AnimationStop()
        If Not Me.InternalProgress Is Nothing Then Me.InternalProgress.Dispose()
        If Not Me.InternalProgressCover Is Nothing Then Me.InternalProgressCover.Dispose()
        If Not Me.NoDataLabel Is Nothing Then Me.NoDataLabel.Dispose()
    End Sub

    Private Sub IUserControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Not InternalProgressCover Is Nothing Then
            InternalProgressCover.Location = New Point(0, 0)
            InternalProgressCover.Size = New Size(Me.Width, Me.Height)
        End If
        If Not NoDataLabel Is Nothing Then
            NoDataLabel.Location = New Point(0, 0)
            NoDataLabel.Size = New Size(Me.Width, Me.Height)
        End If
    End Sub

End Class
