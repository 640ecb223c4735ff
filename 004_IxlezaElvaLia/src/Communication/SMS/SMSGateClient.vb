' Sends one SMS at a time through the BulkGate transactional HTTP API and reports the outcome as a
' Response. A derived class passes the token, application ID, sender name, sender ID type and
' default dial prefix to the constructor. SendMessage normalizes the number with
' ConvertPhoneNumber, re-encodes the text with RemoveDiacritics, posts a JSON payload and maps the
' reply's data/status to a status code. Errors come back inside the Response rather than being
' thrown.
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Text

Imports Newtonsoft.Json
Imports System.Xml
Imports System.Xml.XPath


Namespace Communication.SMS
    ''' <summary>
    ''' Outcome of one send; StatusCode stays _NA and ErrorDetails stays empty until SendMessage
    ''' sets them.
    ''' </summary>
    Public Class Response
        Private iStatusCode As SMSGateResponseCode = SMSGateResponseCode._NA
        Private iErrorDetails As String = ""

        Public Property ErrorDetails() As String
            Get
                Return iErrorDetails
            End Get
            Set(ByVal value As String)
                iErrorDetails = value
            End Set
        End Property

        Public Property StatusCode() As SMSGateResponseCode
            Get
                Return iStatusCode
            End Get
            Set(ByVal value As SMSGateResponseCode)
                iStatusCode = value
            End Set
        End Property
    End Class

    Public MustInherit Class SMSGate
        Implements IDisposable
        Private iAppToken As String = ""
        Private iAppID As Integer = -1
        Private iSenderName As String = ""
        Private iInitialized As Boolean = False
        Private DefaultPrefix As String = ""
        Private disposedValue As Boolean
        Private iSenderIDType As BulkGate_SenderIDTypes = BulkGate_SenderIDTypes.gText

        Protected Sub New(ByVal AppToken As String, ByVal AppID As Integer, ByVal SenderName As String, ByVal SenderIDType As BulkGate_SenderIDTypes, ByVal DefaultPrefix As String)
            iAppToken = AppToken
            iAppID = AppID
            iSenderName = SenderName
            iSenderIDType = SenderIDType
            Me.DefaultPrefix = DefaultPrefix
            ' If any check fails, the instance stays uninitialized, so SendMessage returns InitErr
            ' without contacting the gateway.
            If iAppToken.Length > 0 And iAppID > 0 And iSenderName.Length > 0 Then iInitialized = True
        End Sub
        Protected ReadOnly Property Initialized As Boolean
            Get
                Return iInitialized
            End Get
        End Property

        ''' <summary>
        ''' Cleans the number, with '+' becoming '00', commas, dots and spaces removed, then
        ''' ExtractNumbers. It then adds a prefix unless the number already starts with 00,
        ''' preferring PhonePrefix over DefaultPrefix. Example: a cleaned 123456 with PhonePrefix
        ''' 00420 gives 00420123456, then 420123456 when RemoveLeadingZeros is set.
        ''' </summary>
        Private Function ConvertPhoneNumber(ByVal PhonePrefix As String, ByVal InputPhoneNum As String, ByVal RemoveLeadingZeros As Boolean) As String
            Dim ret As String = ""
            Dim Phone As String = ""

            Try
                ' Concatenating with an empty string turns a Nothing input into an empty string.
                Phone = (InputPhoneNum & "").Replace("+", "00").Replace(",", "").Replace(".", "").Replace(" ", "").Trim.ExtractNumbers(False)

                If Not Phone.StartsWith("00") Then
                    If PhonePrefix.Length > 0 Then
                        ret = PhonePrefix & Phone
                    Else
                        ret = DefaultPrefix & Phone
                    End If
                Else
                    ret = Phone
                End If

                If RemoveLeadingZeros Then
                    ' Only one leading 00 pair is removed.
                    If ret.StartsWith("00") Then ret = ret.Substring(2)
                End If

                ' Only reachable when both the cleaned number and the chosen prefix are empty; the
                ' raw input is then returned.
                If Not ret.Length > 0 Then
                    ret = InputPhoneNum 'version without prefix
                End If

                Return ret
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Encodes the text as ISO-8859-8 and decodes those bytes as UTF-8; the result is the text
        ''' placed in the payload.
        ''' </summary>
        Private Function RemoveDiacritics(ByVal InputText As String) As String
            Try
                Dim bytes As Byte() = System.Text.Encoding.GetEncoding("ISO-8859-8").GetBytes(InputText)
                Return System.Text.Encoding.UTF8.GetString(bytes)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns InitErr when the constructor checks failed and Success when data/status is
        ''' 'accepted'. Any other status text gives APIErr carrying that text, and anything thrown
        ''' gives SysErr with the exception text.
        ''' </summary>
        Protected Function SendMessage(ByVal PhonePrefix As String, ByVal PhoneNumber As String, ByVal Message As String) As Response
            Dim ret As New Response
            Dim validNumber As String

            Try
                If Not iInitialized Then
                    ret.StatusCode = SMSGateResponseCode.InitErr
                    Return ret
                End If
                validNumber = ConvertPhoneNumber(PhonePrefix, PhoneNumber, True)

                Using client = New WebClient
                    ' This sets the process-wide ServicePointManager protocol list, so it also
                    ' affects other connections in the same process.
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
                    '--- ADD HEADERS
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json")
                    client.Headers.Add(HttpRequestHeader.CacheControl, "no-cache")

                    '--- SET REQUEST BODY
                    Dim payload As String = "{
                                            ""application_id"": """ & iAppID & """, 
                                            ""application_token"": """ & iAppToken & """, 
                                            ""number"": """ & validNumber & """, 
                                            ""text"": " & JsonConvert.ToString(RemoveDiacritics(Message)) & ", 
                                            ""sender_id"": """ & iSenderIDType.ToString & """,
                                            ""sender_id_value"": """ & iSenderName & """,
                                            ""unicode"": true,
                                            ""flash"": false
                                         }"

                    '--- UPLOAD STRING
                    Dim strJson As String = client.UploadString("https://portal.bulkgate.com/api/1.0/advanced/transactional", payload)

                    '--- SERIALIZE STRING TO XMLDocument
                    Dim xmlJson As XmlDocument = JsonConvert.DeserializeXmlNode(strJson)
                    ' DeserializeXmlNode makes the reply's single top-level property the XML root,
                    ' so a body like {"data":{"status":"accepted"}} yields data/status. If that
                    ' node is missing, InnerText throws and the send reports SysErr.
                    Dim nd_status As XmlNode = xmlJson.SelectSingleNode("data/status")
                    Dim sendStatus As String = nd_status.InnerText

                    If sendStatus = "accepted" Then
                        ret.StatusCode = SMSGateResponseCode.Success
                    Else
                        ret.StatusCode = SMSGateResponseCode.APIErr
                        ret.ErrorDetails = sendStatus
                    End If

                End Using

                Return ret
            Catch ex As Exception
                ret.ErrorDetails = ex.ToString
                ret.StatusCode = SMSGateResponseCode.SysErr
                Return ret
            End Try
        End Function

        ''' <summary>
        ''' Only sets disposedValue; neither branch releases anything, and repeat calls do nothing.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not disposedValue Then
                If disposing Then
                    '' uvolnění spravovaných prostředků
                End If

                disposedValue = True
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(disposing:=True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
