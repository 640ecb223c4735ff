Public Class IProgressAnimation
    Inherits IProgressBar

    Private AnimationIsRunning As Boolean = False
    Private AnimationIndex As Integer = 0
    Private AnimationThread As Threading.Thread = Nothing

#Region "Control Override & Paint"

    ' Base contructor.
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Progress Animation Timer"

    ''' <summary>
    ''' Starts a background loop that shows 1 to 99 and then wraps to 0, one step every quarter
    ''' second, until AnimationStop clears the flag. Maximum is forced to 100 so every index stays
    ''' in range.
    ''' </summary>
    Public Sub AnimationStart()
        ' Update the maximum to be 100 for the animation block.
        Me.Maximum = 100
        ' Reset the animation index.
        AnimationIndex = 0
        ' Turn the animation thread on.
        AnimationIsRunning = True
        ' Define a new thread to animate the progress bar.
        Dim iThread As New Threading.Thread(AddressOf Animate)
        ' Let the process exit even if the animation is never stopped.
        iThread.IsBackground = True
        ' Only the most recently started thread keeps animating.
        AnimationThread = iThread

        ' Start the new progress animation thread.
        iThread.Start()
    End Sub

    Private Sub Animate()
        While AnimationIsRunning AndAlso Threading.Thread.CurrentThread Is AnimationThread
            If Me.IsDisposed OrElse Me.Disposing Then Exit While
            ' Increment the animation index.
            AnimationIndex += 1

            ' Check if the animation index has incremented to a value greater than 100.
            If Not AnimationIndex < 100 Then
                ' Reset the progress bar back to 0.
                AnimationIndex = 0
            End If

            Dim current As Integer = AnimationIndex
            Try
                If Me.InvokeRequired Then
                    Me.BeginInvoke(New Action(Sub() Me.Value = current))
                Else
                    Me.Value = current
                End If
            Catch ex As InvalidOperationException
                ' The window handle is gone or not there yet; skip this step. A disposed control
                ' ends the loop at the next check.
            End Try
            ' Sleep for a quarter of a second
            Threading.Thread.Sleep(250)
        End While
    End Sub

    ''' <summary>
    ''' The loop sees the cleared flag only at its next check, so it can run for up to one more 250
    ''' ms step after this returns.
    ''' </summary>
    Public Sub AnimationStop()
        ' Exit the animation progress bar thread.
        AnimationIsRunning = False
        ' Reset the animation index.
        AnimationIndex = 0
    End Sub

#End Region

End Class
