Imports System.Net
Imports System.Threading
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Articles

''' <summary>
''' The online jobs against a small SOAP answerer on this machine's loopback address, reached through
''' the address given to InitializeCloud.
''' </summary>
Public Class CloudTests
    ''' <summary>
    ''' SOAP envelope template: {0} is the operation name, so the reply element is that name plus
    ''' "Response", and {1} is the canned content of the reply.
    ''' </summary>
    Private Const Body As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><ns:{0}Response xmlns:ns=""http://server.cat.tecdoc.net"">{1}</ns:{0}Response></s:Body></s:Envelope>"
    ''' <summary>
    ''' Canned reply bodies keyed by operation name; tests add entries before starting the service,
    ''' and the listener thread looks them up as requests arrive.
    ''' </summary>
    Private ReadOnly Answers As New Dictionary(Of String, String) From {
        {"getLanguages", "<data><array><languageCode>de</languageCode><languageName>Deutsch</languageName></array><array><languageCode>cs</languageCode></array></data><status>200</status>"},
        {"getArticleDirectSearchAllNumbersWithState", "<data><array><articleId>7001</articleId><articleName>Ölfilter</articleName><articleNo>OC 90</articleNo><articleSearchNo>OC90</articleSearchNo><articleStateId>1</articleStateId><brandName>KNECHT</brandName><brandNo>30</brandNo><genericArticleId>7</genericArticleId><numberType>0</numberType></array></data><status>200</status>"},
        {"getOEArticlesByVIN", "<totalMatchingOEArticles>0</totalMatchingOEArticles><dataSupplierFacets><total>3</total></dataSupplierFacets><status>200</status>"}}
    ''' <summary>
    ''' Each request body the service got, in arrival order; tests read the last one to see what the
    ''' client sent. The listener thread adds under SyncLock.
    ''' </summary>
    Private ReadOnly Requests As New List(Of String)

    ''' <summary>
    ''' Answers each POST with the canned body of the operation named in it until the listener stops.
    ''' </summary>
    Private Function StartService(ByRef Address As String) As HttpListener
        ' Binding to port 0 lets the system pick a free port; the probe is stopped at once so
        ' HttpListener can take that same port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' The address goes back through ByRef; the listener prefix covers the whole port, so it
        ' answers this path too.
        Address = $"http://127.0.0.1:{port}/pegasus-3-0/services/TecdocToCatDLB.soapEndpoint"
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    Do
                                        ' GetContext blocks until a request comes and throws once
                                        ' the listener is closed, which ends the loop through the
                                        ' empty Catch.
                                        Dim ctx = listener.GetContext()
                                        Dim request = New IO.StreamReader(ctx.Request.InputStream).ReadToEnd()
                                        SyncLock Requests
                                            Requests.Add(request)
                                        End SyncLock
                                        ' The operation is the first key found in the body as an
                                        ' element "<op " or prefixed ":op "; a body that matches
                                        ' no key makes First throw, so this service stops
                                        ' answering.
                                        Dim op = Answers.Keys.First(Function(k) request.Contains("<" & k & " ") OrElse request.Contains(":" & k & " "))
                                        Dim bytes = Text.Encoding.UTF8.GetBytes(String.Format(Body, op, Answers(op)))
                                        ctx.Response.ContentType = "text/xml; charset=utf-8"
                                        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                        ' Closing the response sends it to the client; the loop
                                        ' then waits for the next request.
                                        ctx.Response.Close()
                                    Loop
                                Catch ex As Exception
                                End Try
                            End Sub)
        ' A background thread still blocked in GetContext does not keep the test process running.
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    <Fact>
    Public Sub InitializeCloudLoadsLanguagesAndAnArticleSearchReadsTheService()
        Dim address As String = Nothing
        Using listener = StartService(address)
            ' InitializeCloud calls getLanguages at once; the reply lists de and cs (the second
            ' has only a code), which become the supported languages, and ErrMessage stays empty.
            Manager.InitializeCloud(address, 99, "CZ", "", Languages.de, "cloud-test", "", "")
            Dim client = Manager.Clients("cloud-test")
            Assert.Equal("", client.ErrMessage)
            Assert.Equal(New List(Of Languages) From {Languages.de, Languages.cs}, client.SupportedLanguages)

            Dim list As New ArticleList(New ArticleList.ParamsByCode("cloud-test", Languages.cs, "OC 90", CodeSearchType.Article, ArticleListParams.Presets.basic))
            list.Process()
            ' The search reply holds one article; ID, code, brand name and brand number come from
            ' articleId, articleNo, brandName and brandNo of the canned body.
            Dim article = Assert.Single(list.Values)
            Assert.Equal(7001, article.ID)
            Assert.Equal("OC 90", article.Code)
            Assert.Equal("KNECHT", article.BrandName)
            Assert.Equal(30, article.IDBrand)
            ' The last recorded request is the search; it carries the code, the requested language
            ' cs (listed by the client, so kept) and provider 99 from InitializeCloud.
            Dim search = Requests.Last()
            Assert.Contains(">OC 90</articleNumber>", search)
            Assert.Contains(">cs</lang>", search)
            Assert.Contains(">99</provider>", search)

            ' A search by code and brand pairs sends the brand with each code.
            Dim pairs As New List(Of ArticleList.ParamsByCodePair.CodePair) From {New ArticleList.ParamsByCodePair.CodePair("OC 90", 30)}
            Dim byPair As New ArticleList(New ArticleList.ParamsByCodePair("cloud-test", Languages.cs, pairs, ArticleListParams.Presets.basic))
            byPair.Process()
            Assert.Equal(7001, Assert.Single(byPair.Values).ID)
            Assert.Contains(">30</brandId>", Requests.Last())
        End Using
    End Sub

    <Fact>
    Public Sub AVINReplyKeepsItsDataSupplierFacets()
        Dim address As String = Nothing
        Using listener = StartService(address)
            Manager.InitializeCloud(address, 99, "CZ", "", Languages.de, "cloud-vin", "", "")
            ' Calls the SOAP proxy directly; the reply's dataSupplierFacets element must be read
            ' into aftermarketDataSupplierFacets with its total of 3.
            Dim reply = Manager.Clients("cloud-vin").SOAP.getOEArticlesByVIN(New Proxy.oEArticlesByVINRequest With {.provider = 99, .vin = "WVWZZZ1JZXW000001"})
            Assert.Equal(200, reply.status)
            Assert.Equal(3, reply.aftermarketDataSupplierFacets.total)
        End Using
    End Sub

    <Fact>
    Public Sub AVideoDocumentIsFiledAsAVideo()
        ' The detail preset also asks for articles by IDs and for criteria attributes, so both
        ' need canned replies; the document with type 4 named Video must be filed under Video, not
        ' Document.
        Answers.Add("getDirectArticlesByIds7", "<data><array><articleDocuments><array><docFileName>clip</docFileName><docId>55</docId><docTypeId>4</docTypeId><docTypeName>Video</docTypeName></array></articleDocuments><directArticle><articleId>7001</articleId><brandNo>30</brandNo></directArticle></array></data><status>200</status>")
        Answers.Add("getCriteriaDialogAttributs", "<data><array><attributeValues></attributeValues></array></data>")
        Dim address As String = Nothing
        Using listener = StartService(address)
            Manager.InitializeCloud(address, 99, "CZ", "", Languages.de, "cloud-docs", "", "")
            Dim list As New ArticleList(New ArticleList.ParamsByCode("cloud-docs", Languages.de, "OC 90", CodeSearchType.Article, ArticleListParams.Presets.detail))
            list.Process()
            Dim article = Assert.Single(list.Values)
            Assert.Equal({"55"}, article.Documents(Ixleza.ElvaLia.Catalogs.DocumentCategory.Video).Select(Function(d) d.ID))
            Assert.Empty(article.Documents(Ixleza.ElvaLia.Catalogs.DocumentCategory.Document))
        End Using
    End Sub

    <Fact>
    Public Sub UnreachableServiceKeepsTheErrorAndTheDefaultLanguage()
        Dim address As String = Nothing
        ' Starting the service and closing it at once gives an address on which nothing listens.
        StartService(address).Close()
        Manager.InitializeCloud(address, 99, "CZ", "", Languages.de, "cloud-down", "", "")
        Dim client = Manager.Clients("cloud-down")
        ' The failure is kept in ErrMessage instead of being thrown, the language list stays
        ' empty, and the SOAP client still points at the given address.
        Assert.NotEqual("", client.ErrMessage)
        Assert.Empty(client.SupportedLanguages)
        Assert.Equal(address, client.SOAP.Endpoint.Address.Uri.ToString)
        ' A language the client does not list falls back to the client's default.
        Dim params As New ArticleList.ParamsByCode("cloud-down", Languages.cs, "OC 90", CodeSearchType.Article, ArticleListParams.Presets.basic)
        ' cs is not among the client's languages (the list is empty), so the parameters take the
        ' client's default de.
        Assert.Equal(Languages.de, params.Language)
        Dim list As New ArticleList(params)
        ' Process still calls the service, and the WCF CommunicationException reaches the caller.
        Assert.IsAssignableFrom(Of ServiceModel.CommunicationException)(Assert.ThrowsAny(Of Exception)(Sub() list.Process()))
    End Sub

    <Fact>
    Public Sub DetailsOfArticlesLoadedByIDForAnEngineAskWithTheArticleAsItsLink()
        ' Both the direct and the assigned article calls get replies, so loading by ID for an
        ' engine can go through both.
        Answers.Add("getDirectArticlesByIds7", "<data><array><directArticle><articleId>7001</articleId><articleNo>OC 90</articleNo><brandNo>30</brandNo><genericArticleId>7</genericArticleId></directArticle></array></data><status>200</status>")
        Answers.Add("getAssignedArticlesByIds7", "<data><array><assignedArticle><articleId>7001</articleId></assignedArticle></array></data><status>200</status>")
        Dim address As String = Nothing
        Using listener = StartService(address)
            Manager.InitializeCloud(address, 99, "CZ", "", Languages.de, "cloud-engine", "", "")
            ' The link target: engine 18000 of model 5000 of manufacturer 16, for cars and trucks.
            Dim engine As New Vehicles.Engine(New Ixleza.ElvaLia.Catalogs.Vehicles.Model(New Ixleza.ElvaLia.Catalogs.Vehicles.Manufacturer(TecDocTargetType.CarsAndTrucks, 16, "VW"), 5000), 18000, "1.9 TDI")
            Dim list As New ArticleList(New ArticleList.ParamsByArticleIDs("cloud-engine", Languages.de, New List(Of Integer) From {7001}, False, engine, ArticleListParams.Presets.detail))
            list.Process()
            Dim details = Requests.Last()
            ' The last request must be the assigned-articles call, with the article ID 7001 sent
            ' as its link ID.
            Assert.Contains("getAssignedArticlesByIds7", details)
            Assert.Contains("<articleLinkId>7001</articleLinkId>", details)
        End Using
    End Sub
End Class
