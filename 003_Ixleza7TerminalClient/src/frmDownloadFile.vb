''' <summary>
''' Downloads one file with a progress bar. ShowDialog answers OK once the file is saved at the
''' local path, Cancel when the user stops it or the download fails (the error is shown). The file
''' is written beside the target first, so a broken download leaves no partial file there.
''' </summary>
Public Class frmDownloadFile
    Inherits System.Windows.Forms.Form

    Private iUrl As String
    Private iLocalPath As String
    Private WithEvents Client As New System.Net.WebClient
    Private lblFile As New Label With {.Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleLeft}
    Private pbProgress As New ProgressBar With {.Dock = DockStyle.Top, .Height = 22}
    Private WithEvents btnStorno As New Button With {.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .Size = New Size(90, 26)}

    Public Sub New(ByVal Url As String, ByVal LocalPath As String)
        iUrl = Url
        iLocalPath = LocalPath
        Me.Text = If(GlobalSettings.IsCzechOS, "Stahování", "Download")
        btnStorno.Text = If(GlobalSettings.IsCzechOS, "Storno", "Cancel")
        lblFile.Text = IO.Path.GetFileName(LocalPath)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(380, 96)
        Me.Padding = New Padding(10, 6, 10, 6)
        btnStorno.Location = New Point(380 - 100, 96 - 34)
        Me.Controls.Add(btnStorno)
        Me.Controls.Add(pbProgress)
        Me.Controls.Add(lblFile)
    End Sub

    Private ReadOnly Property PartPath As String
        Get
            Return iLocalPath & ".part"
        End Get
    End Property

    Private Sub frmDownloadFile_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Client.DownloadFileAsync(New Uri(iUrl), PartPath)
    End Sub

    Private Sub Client_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles Client.DownloadProgressChanged
        pbProgress.Value = Math.Max(0, Math.Min(100, e.ProgressPercentage))
    End Sub

    Private Sub Client_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles Client.DownloadFileCompleted
        If e.Error Is Nothing AndAlso Not e.Cancelled Then
            Try
                If IO.File.Exists(iLocalPath) Then IO.File.Delete(iLocalPath)
                IO.File.Move(PartPath, iLocalPath)
                Me.DialogResult = DialogResult.OK
                Return
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        ElseIf e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
        End If
        Try
            IO.File.Delete(PartPath)
        Catch
        End Try
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnStorno_Click(sender As Object, e As EventArgs) Handles btnStorno.Click
        Client.CancelAsync()
    End Sub

    Private Sub frmDownloadFile_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window while the download runs stops it first; its end closes the window.
        If Client.IsBusy Then
            Client.CancelAsync()
            e.Cancel = True
        End If
    End Sub
End Class
