' Keeps one catalogue client per context name. Each client is built by either the web-service
' initializer (endpoint, provider, country) or the offline initializer (database server, port,
' credentials). TecDocItemsList and ParamsBase later look clients up by that name. The overloads
' without a Context register under "default".
Imports Ixleza.ElvaLia.Culture

<HideModuleName()>
Public Module Manager
    ''' <summary>
    ''' Keys compare ordinally and ignore case, so "Default" and "default" name the same client.
    ''' </summary>
    Public ReadOnly Property Clients() As New SortedList(Of String, Client)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' ServiceAddress is the SOAP endpoint of the catalogue web service (Client.DefaultServiceAddress
    ''' in production).
    ''' </summary>
    Public Sub InitializeCloud(ByVal ServiceAddress As String, ByVal Provider As Integer, ByVal Country As String, ByVal CountryGroup As String, ByVal DefaultLanguage As Languages, ByVal EndUserName As String, ByVal EndUserPwd As String)
        InitializeCloud(ServiceAddress, Provider, Country, CountryGroup, DefaultLanguage, "default", EndUserName, EndUserPwd)
    End Sub

    Public Sub InitializeCloud(ByVal ServiceAddress As String, ByVal Provider As Integer, ByVal Country As String, ByVal CountryGroup As String, ByVal DefaultLanguage As Languages, ByVal Context As String, ByVal EndUserName As String, ByVal EndUserPwd As String)
        ' The first registration wins. Calling again with an existing context keeps the old client
        ' and silently drops the new arguments, even if they differ.
        If Not Clients.ContainsKey(Context) Then Clients.Add(Context, New Client(ServiceAddress, Provider, Country, CountryGroup, DefaultLanguage, EndUserName, EndUserPwd))
    End Sub

    Public Sub InitializeOffline(ByVal Server As String, ByVal Port As Integer, ByVal Database As String, ByVal Login As String, ByVal Pwd As String, ByVal DefaultLanguage As Languages)
        InitializeOffline(Server, Port, Database, Login, Pwd, DefaultLanguage, "default")
    End Sub

    Public Sub InitializeOffline(ByVal Server As String, ByVal Port As Integer, ByVal Database As String, ByVal Login As String, ByVal Pwd As String, ByVal DefaultLanguage As Languages, ByVal Context As String)
        ' The same first-wins rule applies, so one context holds either a cloud client or an
        ' offline client, never both.
        If Not Clients.ContainsKey(Context) Then Clients.Add(Context, New Client(Server, Port, Database, Login, Pwd, DefaultLanguage))
    End Sub
End Module
