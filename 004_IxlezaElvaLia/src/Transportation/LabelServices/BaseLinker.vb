' Wraps a remote JSON web API, as a MustInherit base class with no abstract members. Each public
' request method follows the same steps. It checks Inicialized, builds a form body from the token,
' a method name and URL-encoded JSON parameters, and posts it through SendRequest to ServiceURL.
' It then turns the JSON reply into XML with Json.NET and reads it through XPath on an
' XmlDocument. Failures are recorded through ErrRaised, which updates LastErr and raises
' RaisedError; several methods also return a sentinel such as 0, -1, Nothing or an empty list.
' OrderInfoClass gathers order data and renders the JSON that CreateOrder sends, and CourierClass
' carries the code/name pairs built by GetCouriersList.
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Xml.Linq

Namespace Transportation.LabelServices
    ''' <summary>
    ''' The only state is the URL and token fixed in New, the Inicialized flag and the last error
    ''' code, so one instance can serve many calls in any order.
    ''' </summary>
    Public MustInherit Class BaseLinker
        ''' <summary>
        ''' Raised only from ErrRaised, after LastErr has been updated, so a handler that reads
        ''' LastErr sees the same code it was passed.
        ''' </summary>
        Public Event RaisedError(ByVal errCode As BaseLinker.E_BASELINKER_ERRLIST)

        ''' <summary>
        ''' True only when New received a non-empty URL and a non-empty token. Most request methods
        ''' test it first and raise INIT_FAILED instead of posting anything.
        ''' </summary>
        Public ReadOnly Property Inicialized As Boolean
            Get
                Return iInicialized
            End Get
        End Property

        ''' <summary>
        ''' Holds the code most recently passed to ErrRaised. It starts at _NA and nothing here
        ''' resets it, so a successful call after a failure leaves the older code in place.
        ''' </summary>
        Public ReadOnly Property LastErr As E_BASELINKER_ERRLIST
            Get
                Return iLastErr
            End Get
        End Property

        ''' <summary>
        ''' Negative codes. _NA marks that no error has been recorded yet.
        ''' </summary>
        Public Enum E_BASELINKER_ERRLIST As Integer
            _NA = -1
            INIT_FAILED = -10
            SERVICE_ERR = -99
            WRONG_REQUEST = -100
        End Enum

        ''' <summary>
        ''' One courier entry from GetCouriersList, which uses Code as the key of the list it
        ''' returns.
        ''' </summary>
        Public Class CourierClass
            Private iCode As String = ""
            Private iName As String = ""
            Public Sub New(ByVal Code As String, ByVal Name As String)
                iCode = Code
                iName = Name
            End Sub

            Public Property Code As String
                Get
                    Return iCode
                End Get
                Set(ByVal value As String)
                    iCode = value
                End Set
            End Property

            Public Property Name As String
                Get
                    Return iName
                End Get
                Set(ByVal value As String)
                    iName = value
                End Set
            End Property
        End Class

        Private iInicialized As Boolean = False
        ''' <summary>
        ''' Endpoint that every request is posted to; each method parses it into a new Uri per call.
        ''' </summary>
        Private ServiceURL As String = ""
        ''' <summary>
        ''' Sent URL-encoded as the token field of every request body.
        ''' </summary>
        Private APIToken As String = ""
        Private iLastErr As E_BASELINKER_ERRLIST = E_BASELINKER_ERRLIST._NA

        ''' <summary>
        ''' Order data is filled in through the four Init methods and turned into CreateOrder's JSON
        ''' parameters by GetOrderRequest. Fields without an initializer stay Nothing until their
        ''' Init method runs.
        ''' </summary>
        Public Class OrderInfoClass

            Private iOrderStatusID As Integer
            Private iUserComment As String
            Private iCurrencyCode As String
            Private iPaymentMethod As String
            Private iPaymentCOD As Boolean
            Private iPaid As Boolean
            ''' <summary>
            ''' The default of -1 keeps custom_source_id out of the request, because GetOrderRequest
            ''' writes that key only for values above zero.
            ''' </summary>
            Private iCustomSourceID As Integer = -1

            ''' <summary>
            ''' These four delivery fields start as "" so they can go straight into FixJSONValue
            ''' even if InitDeliveryInfo is never called.
            ''' </summary>
            Private iDelivery_Method As String = ""
            Private iDelivery_Price As Decimal = 0
            Private iDelivery_Phone As String = ""
            Private iDelivery_Email As String = ""
            Private iDelivery_CompanyName As String
            Private iDelivery_Address As String
            Private iDelivery_City As String
            Private iDelivery_ZIPCode As String
            Private iDelivery_CountryCode As String

            Private iPickupPoint_ID As String
            Private iPickupPoint_Name As String
            Private iPickupPoint_Address As String
            Private iPickupPoint_City As String
            Private iPickupPoint_ZIPCode As String

            Private iInvoice_CompanyName As String
            Private iInvoice_VATNo As String
            Private iInvoice_Address As String
            Private iInvoice_City As String
            Private iInvoice_ZipCode As String
            Private iInvoice_CountryCode As String

            ''' <summary>
            ''' Written as user_login without the &amp; "" guard used for other fields. InitCommon
            ''' must therefore set it to a non-Nothing string before GetOrderRequest is read, or the
            ''' Replace calls in FixJSONValue fail.
            ''' </summary>
            Private iLoginMarketPlace As String

            ''' <summary>
            ''' CustomSourceID arrives as a String and is converted to Integer on assignment, so it
            ''' must hold numeric text; "" or letters throw an InvalidCastException here.
            ''' </summary>
            Public Sub InitCommon(ByVal OrderStatusID As Integer, ByVal CurrencyCode As String, ByVal PaymentMethod As String, ByVal PaymentCOD As Boolean, ByVal Paid As Boolean, ByVal LoginMarketPlace As String, ByVal CustomSourceID As String)
                Me.iOrderStatusID = OrderStatusID
                Me.iCurrencyCode = CurrencyCode
                Me.iPaymentMethod = PaymentMethod
                Me.iPaymentCOD = PaymentCOD
                Me.iPaid = Paid
                Me.iLoginMarketPlace = LoginMarketPlace
                Me.iCustomSourceID = CustomSourceID
            End Sub

            ''' <summary>
            ''' Delivery_Price also drives the request: above zero, the price is sent and
            ''' payment_method_cod is "1"; at zero or below, the price is sent as "" and the flag as
            ''' "0".
            ''' </summary>
            Public Sub InitDeliveryInfo(ByVal Delivery_Method As String, ByVal Delivery_Price As Decimal, ByVal Delivery_Phone As String, ByVal Delivery_Email As String, ByVal Delivery_CompanyName As String, ByVal Delivery_Address As String, ByVal Delivery_City As String, ByVal Delivery_ZIPCode As String, ByVal Delivery_CountryCode As String)
                Me.iDelivery_Method = Delivery_Method
                Me.iDelivery_Price = Delivery_Price
                Me.iDelivery_Phone = Delivery_Phone
                Me.iDelivery_Email = Delivery_Email
                Me.iDelivery_CompanyName = Delivery_CompanyName
                Me.iDelivery_Address = Delivery_Address
                Me.iDelivery_City = Delivery_City
                Me.iDelivery_ZIPCode = Delivery_ZIPCode
                Me.iDelivery_CountryCode = Delivery_CountryCode
            End Sub

            ''' <summary>
            ''' Invoice fields feed the invoice_* keys; VAT number, zip and country code are sent
            ''' without escaping.
            ''' </summary>
            Public Sub InitInvoicingInfo(ByVal Invoice_CompanyName As String, ByVal Invoice_VATNo As String, ByVal Invoice_Address As String, ByVal Invoice_City As String, ByVal Invoice_ZipCode As String, ByVal Invoice_CountryCode As String)
                Me.iInvoice_CompanyName = Invoice_CompanyName
                Me.iInvoice_VATNo = Invoice_VATNo
                Me.iInvoice_Address = Invoice_Address
                Me.iInvoice_City = Invoice_City
                Me.iInvoice_ZipCode = Invoice_ZipCode
                Me.iInvoice_CountryCode = Invoice_CountryCode
            End Sub

            ''' <summary>
            ''' Pickup point fields feed the delivery_point_* keys; ID and ZIP code are sent without
            ''' escaping.
            ''' </summary>
            Public Sub InitPickupPointInfo(ByVal PickupPoint_ID As String, ByVal PickupPoint_Name As String, ByVal PickupPoint_Address As String, ByVal PickupPoint_City As String, ByVal PickupPoint_ZIPCode As String)
                Me.iPickupPoint_ID = PickupPoint_ID
                Me.iPickupPoint_Name = PickupPoint_Name
                Me.iPickupPoint_Address = PickupPoint_Address
                Me.iPickupPoint_City = PickupPoint_City
                Me.iPickupPoint_ZIPCode = PickupPoint_ZIPCode
            End Sub

            ''' <summary>
            ''' Whole seconds since 1970-01-01 UTC, used as date_add. TotalSeconds is a Double, and
            ''' the implicit conversion to Long rounds it to a whole number.
            ''' </summary>
            Private Function GetUnixDateTime() As Long
                Dim origin As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
                Dim diff As TimeSpan = DateTime.UtcNow - origin
                Dim unixTimeStamp As Long = diff.TotalSeconds

                Return unixTimeStamp
            End Function

            ''' <summary>
            ''' Escapes text for use inside a JSON string literal. Backslashes are doubled first, so
            ''' the backslashes added for quotes, newlines and tabs are not doubled again. CRLF is
            ''' replaced before a lone CR so the pair becomes one \n. For example, the text a"b
            ''' followed by a tab becomes a\"b\t.
            ''' </summary>
            Private Function FixJSONValue(ByVal SourceText As String) As String
                Try
                    Dim Res As String = SourceText.Replace("\", "\\").Replace("""", "\""").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbTab, "\t")
                    Res = Res.Trim

                    Return Res
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Lets a caller change the source ID after InitCommon; any value of zero or below
            ''' drops the key from the request.
            ''' </summary>
            Public Property CustomSourceID As Integer
                Get
                    Return iCustomSourceID
                End Get
                Set(value As Integer)
                    iCustomSourceID = value
                End Set
            End Property

            ''' <summary>
            ''' Builds the addOrder JSON by string concatenation. Each read stamps a fresh date_add,
            ''' and the products array always holds one empty object.
            ''' </summary>
            Public ReadOnly Property GetOrderRequest As String
                Get
                    ' The custom_source_id text carries its own trailing comma, so leaving it out
                    ' keeps the JSON valid. Prices are formatted with the current culture and then
                    ' have commas swapped for dots; for example, 12,5 under a comma-decimal
                    ' culture is sent as "12.5". The & "" on nullable fields turns Nothing into ""
                    ' before escaping.
                    Dim JSONRequest As String = "{
                                        ""order_status_id"": """ & iOrderStatusID & """, 
                                        " & If(iCustomSourceID > 0, """custom_source_id"": """ & iCustomSourceID & """,", "") & "
                                        ""date_add"": """ & GetUnixDateTime() & """,
                                        ""user_comments"": """",
                                        ""admin_comments"": """",
                                        ""phone"": """ & FixJSONValue(Me.iDelivery_Phone) & """,
                                        ""email"": """ & FixJSONValue(Me.iDelivery_Email) & """,
                                        ""user_login"": """ & FixJSONValue(Me.iLoginMarketPlace) & """,
                                        ""currency"": """ & iCurrencyCode & """,
                                        ""payment_method"": """",
                                        ""payment_method_cod"": """ & If(iDelivery_Price > 0, "1", "0") & """,
                                        ""paid"": """ & If(iPaid, "1", "0") & """,
                                        ""delivery_method"": """",
                                        ""delivery_price"": """ & If(iDelivery_Price > 0, iDelivery_Price.ToString.Replace(",", "."), "") & """,
                                        ""delivery_fullname"": """",
                                        ""delivery_company"": """ & FixJSONValue(iDelivery_CompanyName & "") & """,
                                        ""delivery_address"": """ & FixJSONValue(iDelivery_Address & "") & """,
                                        ""delivery_city"": """ & FixJSONValue(iDelivery_City & "") & """,
                                        ""delivery_postcode"": """ & iDelivery_ZIPCode & """,
                                        ""delivery_country_code"": """ & iDelivery_CountryCode & """,
                                        ""delivery_point_id"": """ & iPickupPoint_ID & """,
                                        ""delivery_point_name"": """ & FixJSONValue(iPickupPoint_Name & "") & """,
                                        ""delivery_point_address"": """ & FixJSONValue(iPickupPoint_Address & "") & """,
                                        ""delivery_point_postcode"": """ & iPickupPoint_ZIPCode & """,
                                        ""delivery_point_city"": """ & FixJSONValue(iPickupPoint_City & "") & """,
                                        ""invoice_fullname"": """",
                                        ""invoice_company"": """ & FixJSONValue(iInvoice_CompanyName & "") & """,
                                        ""invoice_nip"": """ & iInvoice_VATNo & """,
                                        ""invoice_address"": """ & FixJSONValue(iInvoice_Address & "") & """,
                                        ""invoice_city"": """ & FixJSONValue(iInvoice_City & "") & """,
                                        ""invoice_postcode"": """ & iInvoice_ZipCode & """,
                                        ""invoice_country_code"": """ & iInvoice_CountryCode & """,
                                        ""want_invoice"": ""0"",
                                        ""extra_field_1"": """",
                                        ""extra_field_2"": """",
                                        ""products"": [
                                                        {       
                                                        }
                                                    ]
                                    }"

                    Return JSONRequest
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Stores the URL and token and marks the instance usable only if both are non-empty.
        ''' Otherwise INIT_FAILED is recorded, and later calls keep failing with INIT_FAILED.
        ''' </summary>
        Public Sub New(ByVal ServiceURL As String, ByVal APIToken As String)
            Try
                Me.ServiceURL = ServiceURL
                Me.APIToken = APIToken
                If ServiceURL.Length > 0 And APIToken.Length > 0 Then
                    iInicialized = True
                Else
                    ' Handlers cannot be attached before New returns, so callers see this failure
                    ' through LastErr and Inicialized rather than through the event.
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' LastErr is set before the event is raised, so handlers and later readers agree on the
        ''' current error.
        ''' </summary>
        Public Sub ErrRaised(ByVal err As E_BASELINKER_ERRLIST)
            Me.iLastErr = err
            RaiseEvent RaisedError(err)
        End Sub

        ''' <summary>
        ''' Returns the id of the first courier account the service reports for CourierCode. It
        ''' returns 0 when there is no account, the request is invalid, the instance is not
        ''' initialised or the reply is empty; only the last three raise an error code.
        ''' </summary>
        Public Function GetAccountNo(ByVal CourierCode As String) As Integer
            Try
                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return 0
                End If

                If CourierCode.Length <= 0 Then
                    ErrRaised(E_BASELINKER_ERRLIST.WRONG_REQUEST)
                    Return 0
                End If


                ' The JSON parameters are URL-encoded as a whole so their quotes and braces travel
                ' as one form field. CourierCode is inserted into the JSON as given.
                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=getCourierAccounts&parameters=" & WebUtility.UrlEncode("{""courier_code"":""" & CourierCode & """}")

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")
                If JsonResult.Length > 0 Then
                    ' Json.NET wraps the reply in a Root element; a JSON array becomes repeated
                    ' elements with the same name, so XPath picks up the first of them.
                    Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                    Dim StrXmlResult As String = xmlnode.ToString

                    ' Adds an XML declaration when the serialised node lacks one, before the text
                    ' is loaded into an XmlDocument for XPath queries.
                    If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                        StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                    End If

                    Dim xmlDoc As New Xml.XmlDocument
                    xmlDoc.LoadXml(StrXmlResult)

                    Dim AccID As String = ""
                    ' A missing accounts/id node throws here, the exception is dropped, AccID
                    ' stays "" and the method returns 0 with no error code.
                    Try
                        AccID = xmlDoc.SelectSingleNode("/Root/accounts/id").InnerText
                    Catch ex As Exception

                    End Try
                    ' The id text is converted through ToInt32 only when a value was found.
                    If AccID.Length > 0 Then Return AccID.ToInt32()
                    Return 0
                Else
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return 0
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the options of the field whose id is "service", keyed by each option element's
        ''' name with its text as the value. An empty CourierCode returns an empty list without
        ''' recording an error.
        ''' </summary>
        Public Function GetSubServiceList(ByVal CourierCode As String) As SortedList(Of String, String)
            Try
                Dim iList As New SortedList(Of String, String)

                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return New SortedList(Of String, String)
                End If

                If CourierCode.Length <= 0 Then
                    Return New SortedList(Of String, String)
                End If

                Dim JSONRequestPar As String = "{""courier_code"":""" & CourierCode & """}"
                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=getCourierFields&parameters=" & WebUtility.UrlEncode(JSONRequestPar)

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")
                If JsonResult.Length > 0 Then
                    Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                    Dim StrXmlResult As String = xmlnode.ToString

                    If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                        StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                    End If

                    Dim xmlDoc As New Xml.XmlDocument
                    xmlDoc.LoadXml(StrXmlResult)

                    ' Options are read only when "SUCCESS" occurs somewhere in the XML; otherwise
                    ' the empty list is returned with no error code.
                    If xmlDoc.InnerXml.Contains("SUCCESS") Then
                        Dim xmlNodeCollection As Xml.XmlNodeList = xmlDoc.SelectNodes("/Root/fields")
                        For Each xmlNodeItem As Xml.XmlNode In xmlNodeCollection
                            ' Only the entry with id "service" is used; other field definitions
                            ' are skipped.
                            If xmlNodeItem.SelectSingleNode("id").InnerText = "service" Then
                                Dim xmlNodeOptions As Xml.XmlNode = xmlNodeItem.SelectSingleNode("options")
                                For Each xmlNodeOption As Xml.XmlNode In xmlNodeOptions.ChildNodes
                                    ' Add throws on a repeated key; the outer Catch then turns the
                                    ' whole result into an empty list.
                                    iList.Add(xmlNodeOption.Name, xmlNodeOption.InnerText)
                                Next
                            End If
                        Next
                    End If

                    Return iList
                Else
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return New SortedList(Of String, String)
                End If

            Catch ex As Exception
                ' Any exception, including a failed request, yields an empty list and no error
                ' code, unlike most other methods here, which rethrow.
                Return New SortedList(Of String, String)
            End Try
        End Function

        ''' <summary>
        ''' Lists the couriers the service reports, keyed by code.
        ''' </summary>
        Public Function GetCouriersList() As SortedList(Of String, CourierClass)
            Try
                Dim iList As New SortedList(Of String, CourierClass)

                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return New SortedList(Of String, CourierClass)
                End If

                ' This call sends no JSON parameters.
                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=getCouriersList&parameter="

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")
                If JsonResult.Length > 0 Then
                    Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                    Dim StrXmlResult As String = xmlnode.ToString

                    If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                        StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                    End If

                    Dim xmlDoc As New Xml.XmlDocument
                    xmlDoc.LoadXml(StrXmlResult)

                    Dim xmlNodeCollection As Xml.XmlNodeList = xmlDoc.SelectNodes("/Root/couriers")

                    For Each xmlNodeItem As Xml.XmlNode In xmlNodeCollection
                        Dim CourierCode As String = xmlNodeItem.SelectSingleNode("code").InnerText
                        Dim CourierName As String = xmlNodeItem.SelectSingleNode("name").InnerText
                        ' When a code repeats, the first name seen is kept and later ones are
                        ' ignored.
                        If Not iList.ContainsKey(CourierCode) Then
                            Dim NewCourierClass As New CourierClass(CourierCode, CourierName)
                            iList.Add(CourierCode, NewCourierClass)
                        End If
                    Next

                    Return iList
                Else
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return New SortedList(Of String, CourierClass)
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Lists order statuses keyed by numeric id, in ascending id order because SortedList sorts
        ''' its keys.
        ''' </summary>
        Public Function GetOrderStatusList() As SortedList(Of Integer, String)
            Try
                Dim iList As New SortedList(Of Integer, String)

                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return New SortedList(Of Integer, String)
                End If

                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=getOrderStatusList&parameter="

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")
                If JsonResult.Length > 0 Then
                    Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                    Dim StrXmlResult As String = xmlnode.ToString

                    If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                        StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                    End If

                    Dim xmlDoc As New Xml.XmlDocument
                    xmlDoc.LoadXml(StrXmlResult)

                    Dim xmlNodeCollection As Xml.XmlNodeList = xmlDoc.SelectNodes("/Root/statuses")

                    For Each xmlNodeItem As Xml.XmlNode In xmlNodeCollection
                        ' The id is read as text and converted to Integer where it is used as a
                        ' key, so a non-numeric id throws and the exception is rethrown.
                        Dim OrderStatusID As String = xmlNodeItem.SelectSingleNode("id").InnerText
                        Dim OrderStatusName As String = xmlNodeItem.SelectSingleNode("name").InnerText
                        If Not iList.ContainsKey(OrderStatusID) Then
                            iList.Add(OrderStatusID, OrderStatusName)
                        End If
                    Next

                    Return iList
                Else
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return New SortedList(Of Integer, String)
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Deletes a courier package and returns True only when the reply text contains "SUCCESS".
        ''' Every other outcome, including exceptions, records SERVICE_ERR and returns False.
        ''' </summary>
        Public Function RemovePackage(ByVal CourierCode As String, ByVal PackageNo As String) As Boolean
            Try
                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return False
                End If

                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=deleteCourierPackage&parameters=" & WebUtility.UrlEncode("{""courier_code"":""" & CourierCode & """,""package_number"":""" & PackageNo & """}")

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")
                If JsonResult.Length > 0 Then
                    ' IndexOf > 0 means a match at the very first character would count as a
                    ' failure; a JSON reply starts with a brace, so "SUCCESS" appears later in the
                    ' text.
                    If JsonResult.IndexOf("SUCCESS") > 0 Then
                        Return True
                    End If
                End If
                ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                Return False
            Catch ex As Exception
                ' Exceptions are not rethrown here; the caller sees only False and SERVICE_ERR.
                ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Creates one package for an existing order. It returns the package number on success, or
        ''' the service's error message on failure, both as a String. Callers tell the two apart by
        ''' whether SERVICE_ERR was raised during the call.
        ''' </summary>
        Public Function CreatePackage(ByVal OrderID As Integer, ByVal TotalAmount As Decimal, ByVal CODAmount As Decimal, ByVal CourierCode As String, ByVal SubServiceCode As String, ByVal AccountID As String, ByVal PackageWeight As Decimal, ByVal Length As Decimal, ByVal Width As Decimal, ByVal Height As Decimal) As String
            Try
                Dim StrResult As String = ""

                ' Amounts below 0.01, including negatives, are treated as no cash on delivery, so
                ' no cod field is sent.
                If CODAmount < 0.01 Then CODAmount = 0

                ' SubServiceCode is reused to hold the full service field object. An empty code
                ' leaves it "" and no service field is sent.
                If SubServiceCode.Length > 0 Then
                    SubServiceCode = "{
                                                        ""id"":""service"",
                                                        ""value"":""" & SubServiceCode & """
                                                    }"
                End If

                Dim CODFieldText As String = ""
                ' The amount is formatted with the current culture and commas swapped for dots;
                ' for example, 125,50 becomes "125.50".
                If CODAmount > 0 Then
                    CODFieldText = "{
                                                        ""id"":""cod"",
                                                        ""value"":""" & CODAmount.ToString.Replace(",", ".") & """
                                                    }"
                End If

                Dim POBOXFieldText As String = ""

                Dim SizeFieldText As String = ""

                Dim FieldsText As String = ""

                ' The courier code is compared in lower case, so "Paczkomaty" also matches. Only
                ' this courier gets a size_type field.
                If CourierCode.ToLower = "paczkomaty" Then

                    Dim PaczkomatySize As String = "C"

                    ' Only exact heights select a size: 8 gives A, 19 gives B, 41 gives C, 50
                    ' gives D. Any other height, such as 20, keeps the default C.
                    Select Case Height
                        Case 8
                            PaczkomatySize = "A"
                        Case 19
                            PaczkomatySize = "B"
                        Case 41
                            PaczkomatySize = "C"
                        Case 50
                            PaczkomatySize = "D"
                        Case Else

                    End Select

                    SizeFieldText = "
                                                    {                                                   
                                                        ""id"":""size_type"",
                                                        ""value"":""" & PaczkomatySize & """
                                                    }"
                End If

                ' Each join adds a comma only when text is already present and the new piece is
                ' non-empty. For example, no sub-service with COD 10 gives just the cod object,
                ' while both give service,cod.
                FieldsText = FieldsText & SubServiceCode
                If FieldsText.Length > 0 And CODFieldText.Length > 0 Then
                    FieldsText = FieldsText & "," & CODFieldText
                Else
                    FieldsText = FieldsText & CODFieldText
                End If

                If FieldsText.Length > 0 And POBOXFieldText.Length > 0 Then
                    FieldsText = FieldsText & "," & POBOXFieldText
                Else
                    FieldsText = FieldsText & POBOXFieldText
                End If

                If FieldsText.Length > 0 And SizeFieldText.Length > 0 Then
                    FieldsText = FieldsText & "," & SizeFieldText
                Else
                    FieldsText = FieldsText & SizeFieldText
                End If

                ' account_id and the package dimensions are written without quotes, so AccountID
                ' must be numeric text (for example "123") for the JSON to be valid. Decimals get
                ' the same comma-to-dot swap.
                Dim JSONRequestPar As String = "{
                                        ""order_id"": """ & OrderID & """,
                                        ""courier_code"": """ & CourierCode & """,
                                        ""account_id"": " & AccountID & ",
                                        ""fields"": [" & FieldsText & "],
                                        ""packages"":[
                                                    {
                                                        ""weight"":" & PackageWeight.ToString.Replace(",", ".") & ",
                                                        ""length"":" & Length.ToString.Replace(",", ".") & ",
                                                        ""width"":" & Width.ToString.Replace(",", ".") & ",
                                                        ""height"":" & Height.ToString.Replace(",", ".") & "
                                                    }
                                                   ]
                                     }"

                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=createPackage&parameters=" & WebUtility.UrlEncode(JSONRequestPar)

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")

                Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                Dim StrXmlResult As String = xmlnode.ToString

                If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                    StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                End If

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml(StrXmlResult)
                ' Success is judged by "SUCCESS" appearing anywhere in the XML. If package_number
                ' or error_message is absent, the SelectSingleNode result is Nothing and the
                ' exception is rethrown.
                If xmlDoc.InnerXml.Contains("SUCCESS") Then
                    Return xmlDoc.SelectSingleNode("/Root/package_number").InnerText.Trim
                Else
                    Dim ErrMsg As String = xmlDoc.SelectSingleNode("/Root/error_message").InnerText.Trim
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return ErrMsg
                End If


            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Fetches the label for a package and returns its Base64-decoded bytes. It returns
        ''' Nothing, with an error code, when the instance is not initialised or the service reports
        ''' no success.
        ''' </summary>
        Public Function GetLabel(ByVal PackageNo As String, ByVal CurrierCode As String) As Byte()
            Try
                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return Nothing
                End If

                Dim JSONRequestData As String = "{
                                            ""courier_code"": """ & CurrierCode & """,
                                            ""package_number"": """ & PackageNo & """
                                        }"


                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=getLabel&parameters=" & WebUtility.UrlEncode(JSONRequestData)

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")

                Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                Dim StrXmlResult As String = xmlnode.ToString

                If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                    StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                End If

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml(StrXmlResult)
                ' This test uses the document's text content rather than its markup, so it matches
                ' "SUCCESS" as a value, not as an element name.
                If xmlDoc.InnerText.Contains("SUCCESS") Then
                    Return Convert.FromBase64String(xmlDoc.SelectSingleNode("/Root/label").InnerText)
                Else
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return Nothing
                End If


            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Sends the JSON from GetOrderRequest and returns the new order id, or -1 with an error
        ''' code on failure. Each call creates a new date_add, because the JSON is rebuilt on every
        ''' read.
        ''' </summary>
        Public Function CreateOrder(ByVal OrderInfo As OrderInfoClass) As Integer
            Try
                If Not Me.Inicialized Then
                    ErrRaised(E_BASELINKER_ERRLIST.INIT_FAILED)
                    Return -1
                End If

                Dim JSONRequestData As String = OrderInfo.GetOrderRequest

                Dim JSONRequest As String = "token=" & WebUtility.UrlEncode(Me.APIToken) & "&method=addOrder&parameters=" & WebUtility.UrlEncode(JSONRequestData)

                Dim RequestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JSONRequest)
                Dim uri As New Uri(ServiceURL)
                Dim JsonResult As String = SendRequest(uri, RequestBytes, "application/x-www-form-urlencoded", "POST")

                Dim xmlnode As XNode = JsonConvert.DeserializeXNode(JsonResult, "Root")
                Dim StrXmlResult As String = xmlnode.ToString

                If Not StrXmlResult.ToUpper.Contains("<?XML") Then
                    StrXmlResult = "<?xml version=""1.0"" encoding=""utf-8""?>" & StrXmlResult
                End If

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml(StrXmlResult)
                If xmlDoc.InnerText.Contains("SUCCESS") Then
                    ' The order_id text is converted to Integer on return, so a non-numeric id
                    ' throws and the exception is rethrown.
                    Return xmlDoc.SelectSingleNode("/Root/order_id").InnerText
                Else
                    ErrRaised(E_BASELINKER_ERRLIST.SERVICE_ERR)
                    Return -1
                End If


            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Posts the body bytes to uri with the given content type and method and returns the whole
        ''' response body as a string. A non-success HTTP status makes GetResponse throw a
        ''' WebException, which propagates to the caller.
        ''' </summary>
        Private Function SendRequest(ByVal uri As System.Uri, ByVal jsonDataBytes As Byte(), ByVal contentType As String, ByVal method As String) As String
            Try
                SendRequest = ""

                Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
                ' ContentLength must match the byte count written below; here it is the UTF-8
                ' length, not the character count of the form text.
                req.ContentLength = jsonDataBytes.Length
                req.ContentType = contentType
                req.Method = method

                Using requestStream = req.GetRequestStream()
                    requestStream.Write(jsonDataBytes, 0, jsonDataBytes.Length)
                    ' The request stream is closed before GetResponse so the body is complete when
                    ' the response is requested.
                    requestStream.Close()
                    ' StreamReader reads the response as UTF-8 unless a byte order mark says
                    ' otherwise.
                    Using responseStream As StreamReader = New StreamReader(req.GetResponse().GetResponseStream())
                        Return responseStream.ReadToEnd()
                    End Using
                End Using

            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class

End Namespace
