' Wraps a remote B2B order REST API behind blocking calls that each return a Tyre24Response.
' GetLoginToken authenticates with HTTP Basic credentials; the caller takes the token out of its
' XMLData and passes it to every other method in the X-Auth-Token header. Each call builds its own
' HttpClient and sends the same versioned JSON Accept header. A 2xx reply becomes OK and anything
' else becomes APIErr, and any non-empty JSON body is converted to XML under a Root element.
' Exceptions are logged and returned as SYSErr rather than thrown, and ContainErr lets callers
' pull error codes out of that XML. Credentials, base URL and country are shared instance state,
' set once by a constructor.
Imports System.Net.Http
Imports Ixleza.ERP.Documents.Orders
Imports Newtonsoft.Json

Namespace External.API
Public Class Tyre24
#Region "Private Vars"
    ''' <summary>
    ''' Starting value only: both constructors overwrite it, with the ServiceURL argument or the
    ''' configured ServiceURL.
    ''' </summary>
    Private iBaseAPIURL As String = "https://api-b2b.alzura.com/"
    Private iUsername As String = ""
    Private iPassword As String = ""
    Private iCountryCode As String = ""
    ''' <summary>
    ''' UpdateOrderStatus sends the numeric value as status_id, so these numbers must stay as they
    ''' are; the Description attributes only carry readable text for each code.
    ''' </summary>
    Public Enum OrderStatusCodes
        <ComponentModel.Description("The order is currently in the queue.")>
        ORDER_IN_QUEUE = 0
        <ComponentModel.Description("The order is currently being processed and is not yet dispatched.")>
        ORDER_PROCESSED_AND_NOT_DISPATCHED = 1
        <ComponentModel.Description("The order has been processed and is currently being dispatched.")>
        ORDER_PROCESSED_AND_DISPATCHED = 2
        <ComponentModel.Description("The order is completed. The goods are on the way.")>
        ORDER_COMPLETED_AND_TRANSPORTED = 3
        <ComponentModel.Description("The order was rejected.")>
        ORDER_REJECTED = 4
        <ComponentModel.Description("Unfortunately the item is out of stock.")>
        ORDER_ITEM_OUT_OF_STOCK = 5
        <ComponentModel.Description("Order was partially cancelled.")>
        ORDER_PARTIALLY_CANCELED = 6
        <ComponentModel.Description("Customer cancellation by supplier.")>
        ORDER_CANCELLED_BY_SUPPLIER = 7
        <ComponentModel.Description("Customer cancellation.")>
        ORDER_CANCELLED_BY_CUSTOMER = 8
    End Enum
    ''' <summary>
    ''' _NA is the default of a fresh response and is replaced by every request path: OK or APIErr
    ''' from the HTTP status, or SYSErr from a caught exception.
    ''' </summary>
    Public Enum Tyre24Status
        _NA = -1
        OK = 1
        APIErr = 99
        SYSErr = 100
    End Enum

    ''' <summary>
    ''' XMLData holds the response body converted from JSON to XML. HTTPResponse is the real reply,
    ''' or a locally built one when an exception occurred.
    ''' </summary>
    Public Class Tyre24Response
        Public Property XMLData As String = ""
        Public Property HTTPResponse As HttpResponseMessage
        Public Property ErrDetail As String = ""
        Public Property Status As Tyre24Status = Tyre24Status._NA
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Used by every catch block so that callers still find a status code (InternalServerError)
        ''' and the exception text even though no usable reply exists.
        ''' </summary>
        Public Sub New(Status As Tyre24Status, ErrDetailText As String, HTTPStatus As Net.HttpStatusCode)
            Me.HTTPResponse = New HttpResponseMessage(HTTPStatus)
            Me.Status = Status
            Me.ErrDetail = ErrDetailText
        End Sub
    End Class

#End Region

#Region "Methods"

    ''' <summary>
    ''' The values are stored without checks, so an empty value only shows up through
    ''' CheckInputParams or when a request fails.
    ''' </summary>
    Public Sub New(Username As String, Password As String, CountryCode As String, ServiceURL As String)
        iUsername = Username
        iPassword = Password
        iCountryCode = CountryCode
        iBaseAPIURL = ServiceURL
    End Sub
    ''' <summary>
    ''' Each setting is read from the global configuration section for this class at construction
    ''' time; later changes to the configuration do not reach an existing instance.
    ''' </summary>
    Public Sub New()
        iUsername = Config.Configuration(Of Config.[Global].Tyre24).O.APIUsername
        iPassword = Config.Configuration(Of Config.[Global].Tyre24).O.APIPassword
        iBaseAPIURL = Config.Configuration(Of Config.[Global].Tyre24).O.ServiceURL
        iCountryCode = Config.Configuration(Of Config.[Global].Tyre24).O.CountryCode
    End Sub

    ''' <summary>
    ''' True only when all four settings are non-empty. A setting that is Nothing makes .Length
    ''' throw here instead of returning False.
    ''' </summary>
    Public ReadOnly Property CheckInputParams As Boolean
        Get
            If (iUsername.Length <= 0 Or iPassword.Length <= 0 Or iBaseAPIURL.Length <= 0 Or iCountryCode.Length <= 0) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public Property CountryCode As String
        Get
            Return iCountryCode
        End Get
        Set(value As String)
            ' An empty assignment falls back to "at". Assigning Nothing throws, because .Length is
            ' read before the check.
            If Not value.Length > 0 Then value = "at"
            iCountryCode = value
        End Set
    End Property


    ''' <summary>
    ''' Trimmed username and password are joined with a colon and Base64-encoded with
    ''' Encoding.Default, the system ANSI code page. For example, " user " and "pw" become "user:pw"
    ''' before encoding.
    ''' </summary>
    Public Function GetLoginToken() As Tyre24Response
        Dim OutResponse As New Tyre24Response
        Try
            Using client As New HttpClient
                Dim Auth As String = iUsername.Trim() & ":" & iPassword.Trim()
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("Authorization", "Basic " & Auth & "")
                client.BaseAddress = New Uri(iBaseAPIURL)
                ' .Result blocks the calling thread until the whole body is read. A network
                ' failure surfaces as an AggregateException, which the catch below turns into
                ' SYSErr.
                Dim ResponseMessage As HttpResponseMessage = client.GetAsync("/common/login", HttpCompletionOption.ResponseContentRead).Result
                OutResponse.HTTPResponse = ResponseMessage
                ' The body is still parsed when the status is not 2xx, so the API's error payload
                ' reaches XMLData for ContainErr.
                If ResponseMessage.IsSuccessStatusCode Then OutResponse.Status = Tyre24Status.OK Else OutResponse.Status = Tyre24Status.APIErr 'set status according http response status (200 ok or 4xx err..)

                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        ' Json.NET wraps the JSON in a Root element, so {"data":{...}} becomes
                        ' <Root><data>...</data></Root>, the shape ContainErr queries. A body that
                        ' is not a JSON object throws and ends as SYSErr, even after a 2xx status.
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            ' The partly filled OutResponse is discarded. The new response has empty XMLData and
            ' the full exception text in ErrDetail.
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function
    ''' <summary>
    ''' The token goes in X-Auth-Token and the instance country code in a "country" header; the same
    ''' header set is used by GetOrders.
    ''' </summary>
    Public Function GetShippingCompanies(Token As String) As Tyre24Response
        Dim OutResponse As New Tyre24Response
        Try
            Using client As New HttpClient
                Dim Auth As String = iUsername.Trim() & ":" & iPassword.Trim()
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("X-Auth-Token", Token)
                client.DefaultRequestHeaders.Add("country", iCountryCode)
                client.BaseAddress = New Uri(iBaseAPIURL)
                Dim ResponseMessage As HttpResponseMessage = client.GetAsync("/common/shipping-companies", HttpCompletionOption.ResponseContentRead).Result
                OutResponse.HTTPResponse = ResponseMessage
                If ResponseMessage.IsSuccessStatusCode Then OutResponse.Status = Tyre24Status.OK Else OutResponse.Status = Tyre24Status.APIErr 'set status according http response status (200 ok or 4xx err..)

                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function
    Public Function GetOrders(Token As String, NoTagging As Boolean, Counter As Integer, FailToProcess As Integer) As Tyre24Response
        Dim OutResponse As New Tyre24Response
        Try

            Using client As New HttpClient
                Dim Auth As String = iUsername.Trim() & ":" & iPassword.Trim()
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("X-Auth-Token", Token)
                client.DefaultRequestHeaders.Add("country", iCountryCode)
                client.BaseAddress = New Uri(iBaseAPIURL)
                ' Query examples: Counter 5 with NoTagging gives
                ' "/common/latestorders?counter=5&no_tagging=1". Counter -99 with FailToProcess 3
                ' gives "?counter=3". Counter -99, FailToProcess 0 and NoTagging give
                ' "?no_tagging=1".
                Dim Address As String = "/common/latestorders"
                'ADD QUERY 
                If Counter <> -99 Then Address &= "?counter=" & Counter
                ' FailToProcess is used only when Counter equals -99 and FailToProcess is
                ' positive, so the query never carries two counter parameters.
                If Counter = -99 Then If FailToProcess > 0 Then Address &= "?counter=" & FailToProcess
                If NoTagging Then
                    ' Picks "&" or "?" depending on whether a counter parameter already started
                    ' the query string.
                    If (Address.Contains("counter")) Then Address &= "&no_tagging=1" Else Address &= "?no_tagging=1"
                End If
                Dim ResponseMessage As HttpResponseMessage = client.GetAsync(Address, HttpCompletionOption.ResponseContentRead).Result
                OutResponse.HTTPResponse = ResponseMessage
                If ResponseMessage.IsSuccessStatusCode Then OutResponse.Status = Tyre24Status.OK Else OutResponse.Status = Tyre24Status.APIErr 'set status according http response status
                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function

    ''' <summary>
    ''' A cheap substring test for "&lt;error" runs before any XML parsing. For each /Root/data
    ''' node, "code" + CRLF + ": message" + CRLF is appended to the ByRef ErrDetail, so existing
    ''' text is kept. For example, code 401 with message Unauthorized adds "401\r\n:
    ''' Unauthorized\r\n".
    ''' </summary>
    Public Function ContainErr(output As String, ByRef ErrDetail As String) As Boolean
        Try
            If (output.Contains("<error") = True) Then
                Dim checkErr As New Xml.XmlDocument
                checkErr.LoadXml(output)
                Dim xErrList As Xml.XmlNodeList = checkErr.SelectNodes("/Root/data")
                For Each xErr As Xml.XmlNode In xErrList
                    ErrDetail &= xErr.SelectSingleNode("error_code").InnerText & vbCrLf & ": " & xErr.SelectSingleNode("error_message").InnerText & vbCrLf
                Next
                ' Returns True whenever "<error" was found, even when no /Root/data node exists
                ' and ErrDetail is left unchanged.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' A malformed document, or a data node without error_code or error_message, ends here
            ' and reports no error, even though "<error" was present.
            Return False
        End Try
    End Function

    'Convert invoice file to base64
    Private Function ConvertFileToBase64(fileName As String) As String
        ' A missing file or a read error (logged) both give an empty string, so the caller cannot
        ' tell them apart from an empty file.
        Try
            Dim base64 As String = ""
            If IO.File.Exists(fileName) Then
                Using stream As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim reader As New IO.BinaryReader(stream)
                    Dim bytes As Byte() = reader.ReadBytes(stream.Length)
                    base64 = Convert.ToBase64String(bytes)
                    stream.Close()
                End Using
            End If
            Return base64
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return ""
        End Try
    End Function

#End Region

#Region "Write"
    ''' <summary>
    ''' Shared, so it needs no credentials. It returns True when the transport record's UseTyre24
    ''' value read as Int32 is positive. Any database error is logged and reads as False.
    ''' </summary>
    Public Shared ReadOnly Property AutoUpdateTrackinfo(TransportID As Integer) As Boolean
        Get
            Try
                Using sqlComm As New ElvaLia.SQLClient.SQLCommand
                    sqlComm.CommandText = "SELECT UseTyre24 FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & TransportID
                    Dim ResultID As Integer = sqlComm.ScalarInt32(0)
                    If ResultID > 0 Then Return True
                    Return False
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Get
    End Property

    'Update the status with new status id and add comments
    Public Function UpdateOrderStatus(Token As String, Tyre24OrderNumber As String, NXOrderID As Integer, StatusID As OrderStatusCodes) As Tyre24Response
        ' The enum is concatenated as its number, so ORDER_PROCESSED_AND_DISPATCHED produces
        ' {"status_id": 2, "comment": ""}. The comment is always sent empty.
        Try
            Dim OutResponse As New Tyre24Response
            Dim DataStatus As String = "{
                                        ""status_id"": " & StatusID & ",
                                        ""comment"": """"
                                     }"

            ' The country header comes from the ERP order's customer, lowercased, and falls back
            ' to the instance country when empty. The other write methods use only the instance
            ' country.
            Dim CountryCode As String = Customer.Order.CustomerCountryCode(NXOrderID).ToLower
            If Not CountryCode.Length > 0 Then CountryCode = iCountryCode

            Using client As New HttpClient
                Dim Auth As String = iUsername & ":" & iPassword
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("X-Auth-Token", Token)
                client.DefaultRequestHeaders.Add("country", CountryCode.Trim.ToLower)
                client.BaseAddress = New Uri(iBaseAPIURL)

                Dim content As HttpContent = New StringContent(DataStatus, System.Text.Encoding.UTF8, "application/json")
                ' PATCH is built by name through HttpMethod. The order number is appended to the
                ' path as given, without escaping.
                Dim request As New HttpRequestMessage(New HttpMethod("PATCH"), "/seller/order/" & Tyre24OrderNumber & "/status")
                request.Content = content
                Dim ResponseMessage As Net.Http.HttpResponseMessage = client.SendAsync(request).Result
                OutResponse.HTTPResponse = ResponseMessage
                ' The status mapping, body parsing and catch handling match the read methods, so
                ' callers check results the same way for every call.
                If ResponseMessage.IsSuccessStatusCode Then OutResponse.Status = Tyre24Status.OK Else OutResponse.Status = Tyre24Status.APIErr 'set status according http response status
                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function
    'Update tracking information from ixleza to api
    Public Function UpdateTrackingData(Token As String, OrderNumber As String, CourrierID As Integer, PackageNo As String) As Tyre24Response
        Try
            Dim OutResponse As New Tyre24Response
            ' Sends one parcel number per call: CourrierID 12 with PackageNo "P1" gives
            ' {"shipping_company_id": 12, "parcel_numbers": ["P1"]}.
            Dim DataStatus As String = "{
                                    ""shipping_company_id"": " & CourrierID & ",
                                    ""parcel_numbers"": [""" & PackageNo & """]
                                  }"


            Using client As New HttpClient
                Dim Auth As String = iUsername & ":" & iPassword
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("X-Auth-Token", Token)
                ' Trimmed and lowercased, unlike the read methods and SendInvoiceTyre24, which
                ' send iCountryCode as stored.
                client.DefaultRequestHeaders.Add("country", iCountryCode.Trim.ToLower)
                client.BaseAddress = New Uri(iBaseAPIURL)

                Dim content As HttpContent = New StringContent(DataStatus, System.Text.Encoding.UTF8, "application/json")
                Dim request As New HttpRequestMessage(New HttpMethod("PATCH"), "/seller/order/" & OrderNumber & "/tracking")
                request.Content = content
                Dim ResponseMessage As Net.Http.HttpResponseMessage = client.SendAsync(request).Result
                OutResponse.HTTPResponse = ResponseMessage
                If ResponseMessage.IsSuccessStatusCode Then OutResponse.Status = Tyre24Status.OK Else OutResponse.Status = Tyre24Status.APIErr 'set status according http response status
                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function
    'Update the invoice number in api after sent to customer
    Public Function UpdateInvoiceData(Token As String, OrderNumber As String, InvoiceNumber As String, Amount As Decimal) As Tyre24Response
        Try
            Dim OutResponse As New Tyre24Response
            ' Amount.ToString follows the current culture, so a comma decimal separator is
            ' replaced with a dot. For example, 123,45 becomes "123.45", sent as a JSON string
            ' rather than a number.
            Dim DataStatus As String = "{
                                    ""number"": """ & InvoiceNumber & """,
                                    ""sum"": """ & Amount.ToString.Replace(",", ".") & """
                                  }"


            Using client As New HttpClient
                Dim Auth As String = iUsername & ":" & iPassword
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("X-Auth-Token", Token)
                client.DefaultRequestHeaders.Add("country", iCountryCode.Trim.ToLower)
                client.BaseAddress = New Uri(iBaseAPIURL)

                Dim content As HttpContent = New StringContent(DataStatus, System.Text.Encoding.UTF8, "application/json")
                ' Only the invoice number and sum are sent here; the PDF itself goes through
                ' SendInvoiceTyre24.
                Dim request As New HttpRequestMessage(New HttpMethod("PATCH"), "/seller/order/" & OrderNumber & "/invoiceinformation")
                request.Content = content
                Dim ResponseMessage As Net.Http.HttpResponseMessage = client.SendAsync(request).Result
                OutResponse.HTTPResponse = ResponseMessage
                If ResponseMessage.IsSuccessStatusCode Then OutResponse.Status = Tyre24Status.OK Else OutResponse.Status = Tyre24Status.APIErr 'set status according http response status
                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function
    'Send invoice in api for the sent invoice to customer
    Public Function SendInvoiceTyre24(Token As String, OrderNumber As String, File As String) As Tyre24Response
        Try
            Dim OutResponse As New Tyre24Response
            Dim FileContent As String = ""
            ' When the file is missing or unreadable, FileContent is empty and the request is
            ' still sent with an empty "pdf" value.
            FileContent = ConvertFileToBase64(File)
            Dim DataStatus As String = "{
                                    ""pdf"": """ & FileContent & """
                                  }"


            Using client As New HttpClient
                Dim Auth As String = iUsername & ":" & iPassword
                Auth = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(Auth))
                client.DefaultRequestHeaders.Add("Accept", "application/vnd.saitowag.api+json; version=1.1")
                client.DefaultRequestHeaders.Add("X-Auth-Token", Token)
                ' The country code is sent exactly as stored, without trimming or lowercasing.
                client.DefaultRequestHeaders.Add("country", iCountryCode)
                client.BaseAddress = New Uri(iBaseAPIURL)

                Dim content As HttpContent = New StringContent(DataStatus, System.Text.Encoding.UTF8, "application/json")
                Dim request As New HttpRequestMessage(New HttpMethod("PATCH"), "/seller/order/" & OrderNumber & "/invoicepdf")
                request.Content = content
                Dim ResponseMessage As Net.Http.HttpResponseMessage = client.SendAsync(request).Result
                OutResponse.HTTPResponse = ResponseMessage
                If ResponseMessage.IsSuccessStatusCode Then
                    OutResponse.Status = Tyre24Status.OK
                    ' Clearing XMLData on success only matters when the body is empty; a non-empty
                    ' body overwrites it just below.
                    OutResponse.XMLData = ""
                Else
                    OutResponse.Status = Tyre24Status.APIErr
                End If 'set status according http response status

                If Not ResponseMessage.Content Is Nothing Then
                    Dim ResponseContent As String = ResponseMessage.Content.ReadAsStringAsync().Result
                    If ResponseContent.Length > 0 Then
                        Dim xDoc As Xml.Linq.XNode = JsonConvert.DeserializeXNode(ResponseContent, "Root")
                        OutResponse.XMLData = xDoc.ToString
                    End If
                End If
            End Using
            Return OutResponse
        Catch exc As Exception
            Errors.Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
            Return New Tyre24Response(Tyre24Status.SYSErr, exc.ToString, Net.HttpStatusCode.InternalServerError)
        End Try
    End Function
#End Region

End Class
End Namespace
