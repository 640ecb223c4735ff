Imports System.IO
Imports System.Net

Public Class AnyDesk
    Public Shared Sub Run()
        Dim lFileName = IO.Path.Combine(My.Application.Info.DirectoryPath, "VzdalenaPomoc.exe")
        Dim lFileNameOnline = "https://downloads.example/Upload/Files/1/VzdalenaPomoc.exe"
        If File.Exists(lFileName) Then
            ' A stored size of -1 means the online size has not been fetched yet, so the download
            ' is queried only once and the result is kept for later calls.
            If GlobalSettings.OnlineAnyDeskSize = -1 Then
                GlobalSettings.OnlineAnyDeskSize = CInt(OnlineAnyDeskExeSize)
            End If
            ' A size of 0 means the lookup failed, and the local file is then kept as it is.
            If GlobalSettings.OnlineAnyDeskSize > 0 Then
                If New FileInfo(lFileName).Length <> GlobalSettings.OnlineAnyDeskSize Then
                    Try
                        ' A size mismatch counts as an outdated copy. If deletion fails, the old
                        ' file stays and is run.
                        File.Delete(lFileName)
                    Catch
                    End Try
                End If
            End If
        End If
        ' The download dialog opens only when no local file exists.
        If File.Exists(lFileName) OrElse New frmDownloadFile(lFileNameOnline, lFileName).ShowDialog() = DialogResult.OK Then
            ' The file is checked again because an OK result alone does not prove it was saved.
            If File.Exists(lFileName) Then RunExe(lFileName)
        End If
    End Sub


    Public Shared Sub RunExe(FileName As String)
        Try
            Dim psi = New ProcessStartInfo() With {
                .FileName = FileName,
                .WindowStyle = ProcessWindowStyle.Normal
            }
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Shared ReadOnly Property OnlineAnyDeskExeSize As Object
        Get
            Try
                Using wb = New WebClient
                    Using lStream = wb.OpenRead("https://downloads.example/Upload/Files/1/VzdalenaPomoc.exe")
                        ' A missing Content-Length header makes CInt("") throw, which the Catch
                        ' turns into 0.
                        Return CInt(If(wb.ResponseHeaders("Content-Length"), ""))
                    End Using
                End Using
            Catch
                Return 0
            End Try
        End Get
    End Property

End Class
