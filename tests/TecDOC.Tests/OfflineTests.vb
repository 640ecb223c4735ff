Imports System.Net
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data.TecDOC

''' <summary>
''' The offline source against a listener on this machine's loopback address, which closes each
''' connection it gets, so the login that follows fails.
''' </summary>
Public Class OfflineTests
    <Fact>
    Public Sub InitializeOfflineConnectsToThePortGiven()
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            Dim accepted = listener.AcceptTcpClientAsync().ContinueWith(Sub(t) t.Result.Close())
            Manager.InitializeOffline("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, "TECDOC_Offline", "sa", "", Languages.de, "offline-port")
            Assert.True(accepted.Wait(5000))
        Finally
            listener.Stop()
        End Try
    End Sub
End Class
