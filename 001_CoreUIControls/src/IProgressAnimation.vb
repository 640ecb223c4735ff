Public Class IProgressAnimation
    Inherits IProgressBar

    Private AnimationIsRunning As Boolean = False
    Private AnimationIndex As Integer = 0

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

        ' Start the new progress animation thread.
        iThread.Start()
    End Sub

    Private Sub Animate()
        While AnimationIsRunning
            ' Increment the animation index.
            AnimationIndex += 1

            ' Check if the animation index has incremented to a value greater than 100.
            If Not AnimationIndex < 100 Then
                ' Reset the progress bar back to 0.
                AnimationIndex = 0
            End If

            Me.Value = AnimationIndex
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
