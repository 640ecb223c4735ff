Imports System.Net
Imports System.Threading
Imports Ixleza.ERP.Communication.FTP

' The FTP client against a small FTP answerer on this machine's loopback address, which logs the
' client in and refuses every data connection, so each transfer ends after its PASV or PORT.
Public Class FtpClientTests

    ''' <summary>
    ''' Every command line the answerer reads, over all connections; the server thread adds to it
    ''' and Sent reads it, both under a lock on this list.
    ''' </summary>
    Private ReadOnly Commands As New List(Of String)

    ''' <summary>
    ''' Answers FTP on a background thread, one connection at a time: it greets with 220, logs any
    ''' user in, answers PWD, SYST, OPTS, TYPE and CWD, and refuses all else. The thread ends when
    ''' Stop makes AcceptTcpClient throw, which the empty Catch swallows.
    ''' </summary>
    Private Function StartServer() As Sockets.TcpListener
        ' Port 0 lets the system choose a free port, which the tests read back from LocalEndpoint.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    Do
                                        ' FTP replies end in CRLF, and AutoFlush sends each reply
                                        ' at once, since the client waits for it before its next
                                        ' command.
                                        Using c = listener.AcceptTcpClient(), s = c.GetStream(),
                                              r As New IO.StreamReader(s), w As New IO.StreamWriter(s) With {.NewLine = vbCrLf, .AutoFlush = True}
                                            w.WriteLine("220 ready")
                                            Dim line = r.ReadLine()
                                            Do While line IsNot Nothing
                                                SyncLock Commands
                                                    Commands.Add(line)
                                                End SyncLock
                                                ' The verb is the text before the first space,
                                                ' upper-cased so that lower-case verbs match too.
                                                Select Case line.Split(" "c)(0).ToUpperInvariant
                                                    Case "USER" : w.WriteLine("331 password")
                                                    Case "PASS" : w.WriteLine("230 logged in")
                                                    Case "PWD" : w.WriteLine("257 ""/"" is the folder")
                                                    Case "SYST" : w.WriteLine("215 UNIX")
                                                    Case "OPTS", "TYPE" : w.WriteLine("200 ok")
                                                    Case "CWD" : w.WriteLine("250 ok")
                                                    ' Exit Do leaves only the read loop; the Using then
                                                    ' closes this connection and the outer loop waits
                                                    ' for the next.
                                                    Case "QUIT" : w.WriteLine("221 bye") : Exit Do
                                                    ' PASV, PORT, RETR and every other verb land here,
                                                    ' so no data connection is ever set up.
                                                    Case Else : w.WriteLine("500 refused")
                                                End Select
                                                line = r.ReadLine()
                                            Loop
                                        End Using
                                    Loop
                                Catch ex As Exception
                                End Try
                            End Sub)
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    ''' <summary>
    ''' True if the command was sent bare or with arguments: "USER" matches "USER export" but not a
    ''' longer verb that merely starts with USER.
    ''' </summary>
    Private Function Sent(command As String) As Boolean
        SyncLock Commands
            Return Commands.Any(Function(l) l = command OrElse l.StartsWith(command & " "))
        End SyncLock
    End Function

    <Fact>
    Public Sub AHostWithTheFtpSchemeIsReachedAtThePortGiven()
        Dim listener = StartServer()
        Try
            Dim ftp As New FtpClientClass("ftp://127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, "export", "secret", True)
            ftp.CheckConnection()
            Assert.True(Sent("USER"))
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ActiveModeIsUsedForTheDownloadWhenAsked()
        Dim listener = StartServer()
        Try
            Dim ftp As New FtpClientClass("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, "export", "secret", False)
            ' The download cannot succeed because PORT is refused with 500; any exception type
            ' passes.
            Assert.ThrowsAny(Of Exception)(Sub() ftp.DownloadFile(IO.Path.Combine(IO.Path.GetTempPath(), "ftp-active-test.txt"), "in/a.txt"))
            Assert.True(Sent("PORT"))
            ' With False as the last constructor argument the client must use PORT and never PASV.
            Assert.False(Sent("PASV"))
        Finally
            listener.Stop()
        End Try
    End Sub

End Class
