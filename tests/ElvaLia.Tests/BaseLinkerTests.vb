Imports System.Collections.Specialized
Imports System.Net
Imports Ixleza.ElvaLia.Transportation.LabelServices
Imports Newtonsoft.Json.Linq

''' <summary>
''' The BaseLinker client against a listener on this machine's loopback address, given as the service URL as a
''' program's configuration gives it; the listener decodes each body as a form.
''' </summary>
Public Class BaseLinkerTests
    ''' <summary>
    ''' Builds a BaseLinker client from a service URL and token through the base constructor.
    ''' </summary>
    Private Class Service
        Inherits BaseLinker
        Public Sub New(ServiceURL As String, APIToken As String)
            MyBase.New(ServiceURL, APIToken)
        End Sub
    End Class

    <Fact>
    Public Sub OrderAndPackageReachTheServiceWithTheirValuesIntact()
        ' A listener on port 0 finds a free port, then stops so HttpListener can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim address = $"http://127.0.0.1:{CType(probe.LocalEndpoint, IPEndPoint).Port}/"
        probe.Stop()
        Dim listener As New HttpListener()
        ' The prefix ends with a slash, as HttpListener requires.
        listener.Prefixes.Add(address)
        listener.Start()
        ' Answers the order, then the package, keeping each body as the form it decodes to.
        Dim forms As New List(Of NameValueCollection)
        ' Answers exactly two requests in turn, the order with order_id 4711 and then the package
        ' with PKG1, decoding each body as a URL-encoded form.
        Task.Run(Sub()
                     For Each answer In {"{""status"":""SUCCESS"",""order_id"":4711}", "{""status"":""SUCCESS"",""package_number"":""PKG1""}"}
                         Dim ctx = listener.GetContext()
                         ' Each form is added before its response closes, and the client call
                         ' returns only after that response, so forms holds both entries when the
                         ' asserts run.
                         forms.Add(Web.HttpUtility.ParseQueryString(New IO.StreamReader(ctx.Request.InputStream).ReadToEnd()))
                         Dim bytes = Text.Encoding.UTF8.GetBytes(answer)
                         ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                         ctx.Response.Close()
                     Next
                 End Sub)
        Try
            ' The token holds + and &, which reach the server intact only if the body is
            ' form-encoded.
            Dim client As New Service(address & "connector.php", "12+34&56")
            Dim order As New BaseLinker.OrderInfoClass()
            order.InitCommon(1, "CZK", "", False, True, "", -1)
            ' Phone, company and street carry a plus, spaces, an ampersand and accented letters,
            ' all of which must survive the encoding.
            order.InitDeliveryInfo("", 0, "+420 777 123 456", "info@novak.cz", "Novák & syn", "Dlouhá 5", "Praha", "11000", "CZ")
            Assert.Equal(4711, client.CreateOrder(order))
            Assert.Equal("PKG1", client.CreatePackage(4711, 100, 0, "dpd", "", "7", 2, 10, 10, 10))

            Assert.Equal("12+34&56", forms(0)("token"))
            ' The order values travel as JSON in the parameters field.
            Dim sent = JObject.Parse(forms(0)("parameters"))
            Assert.Equal("+420 777 123 456", sent("phone").ToString())
            Assert.Equal("Novák & syn", sent("delivery_company").ToString())
            Assert.Equal("Dlouhá 5", sent("delivery_address").ToString())
            Assert.Equal("12+34&56", forms(1)("token"))
            ' The package request names the order that CreateOrder returned.
            Assert.Equal("4711", JObject.Parse(forms(1)("parameters"))("order_id").ToString())
        Finally
            listener.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InvoiceVATNumberIsSentAsGiven()
        Dim order As New BaseLinker.OrderInfoClass()
        order.InitCommon(1, "CZK", "", False, True, "", -1)
        order.InitInvoicingInfo("Novák & syn", "CZ01234567", "Dlouhá 5", "Praha", "11000", "CZ")
        Assert.Equal("CZ01234567", JObject.Parse(order.GetOrderRequest)("invoice_nip").ToString())
    End Sub
End Class
