Imports System.Net

''' <summary>The download window that the remote-help tool opens, against a web server on this machine.</summary>
Public Class DownloadFileTests

    <Fact>
    Public Sub AnswersOkOnceTheFileIsSaved()
        ' Binding to port 0 lets the system pick a free loopback port, and stopping the listener
        ' frees that port so the HttpListener below can take it.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim body = Text.Encoding.ASCII.GetBytes("remote help program")
        Dim server As New HttpListener
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        ' The callback is registered once, so the server answers a single request; the explicit
        ' ContentLength64 tells the client how many bytes make up the whole file before the
        ' response is closed.
        server.BeginGetContext(Sub(ar)
                                   Dim ctx = server.EndGetContext(ar)
                                   ctx.Response.ContentLength64 = body.Length
                                   ctx.Response.OutputStream.Write(body, 0, body.Length)
                                   ctx.Response.Close()
                               End Sub, Nothing)
        ' A GUID in the name keeps runs apart, and the Finally block deletes the file.
        Dim target = IO.Path.Combine(IO.Path.GetTempPath(), "VzdalenaPomoc-" & Guid.NewGuid.ToString & ".exe")
        ' A download that never ends, or an error box, is closed after a while so the test fails instead of waiting.
        Dim watchdog As New Timer With {.Interval = 10000}
        AddHandler watchdog.Tick, Sub()
                                      ' ToArray takes a snapshot because setting DialogResult on a
                                      ' modal form closes it, which changes OpenForms during the
                                      ' loop; ShowDialog then returns Abort and the OK assertion
                                      ' fails.
                                      For Each o In Application.OpenForms.Cast(Of Form)().ToArray()
                                          o.DialogResult = DialogResult.Abort
                                      Next
                                  End Sub
        watchdog.Start()
        Try
            Using f As New frmDownloadFile("http://127.0.0.1:" & port & "/Upload/Files/1/VzdalenaPomoc.exe", target)
                Assert.Equal(DialogResult.OK, f.ShowDialog())
            End Using
            Assert.Equal(body, IO.File.ReadAllBytes(target))
            ' No ".part" file beside the target may be left once the dialog has answered OK.
            Assert.False(IO.File.Exists(target & ".part"))
        Finally
            ' The timer is disposed first so it cannot abort forms opened by later tests.
            watchdog.Dispose()
            server.Close()
            IO.File.Delete(target)
        End Try
    End Sub

End Class
