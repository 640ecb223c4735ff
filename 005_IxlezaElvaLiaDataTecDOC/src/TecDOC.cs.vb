' Holds the settings for one catalogue data source, either an online SOAP service or an offline
' SQL database, chosen by which constructor is called. Source records that choice; only the
' matching group of properties is filled, and the other group keeps its defaults. Each constructor
' ends by calling LoadLanguages, which asks the chosen source for its languages and collects them
' in SupportedLanguages. Article lists look up a Client by context and build their SOAP requests
' from its proxy, provider and country.
Imports Ixleza.ElvaLia.Culture
Imports System.ServiceModel

<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
Public Class Client

    ''' <summary>
    ''' The catalogue web service's address in production. InitializeCloud takes the address to
    ''' use, so a run can point the client elsewhere.
    ''' </summary>
    Public Const DefaultServiceAddress As String = "http://webservice.tecalliance.services/pegasus-3-0/services/TecdocToCatDLB.soapEndpoint"

    ''' <summary>
    ''' OnLineCloud for the SOAP constructor and OffLine for the SQL one; LoadLanguages and article
    ''' processing branch on this value.
    ''' </summary>
    Public ReadOnly Property Source As TecDocDataSource

    Public ReadOnly Property SOAPProvider As Integer
    ''' <summary>
    ''' Base of the document and image URLs: the documents folder beside the service's folder, for
    ''' example http://host/pegasus-3-0/documents/ for http://host/pegasus-3-0/services/X.soapEndpoint.
    ''' </summary>
    Public ReadOnly Property SOAPDocumentsAddress As String = ""
    Public ReadOnly Property SOAPCountry As String
    Public ReadOnly Property SOAPCountryGroup As String
    Public ReadOnly Property SupportedLanguages As New List(Of Languages)
    Public ReadOnly Property DefaultLanguage As Languages = Languages._NA
    Public ReadOnly Property EndUserName As String = ""
    Public ReadOnly Property EndUserPwd As String = ""
    ''' <summary>
    ''' Only the SOAP constructor sets this proxy; an offline client leaves it Nothing.
    ''' </summary>
    Public ReadOnly Property SOAP As Proxy.TecdocToCatClient = Nothing
    ''' <summary>
    ''' Receives the message of any exception raised in LoadLanguages, which is caught there instead
    ''' of reaching the constructor.
    ''' </summary>
    Public Property ErrMessage As String = ""

    Public Sub New(ServiceAddress As String, Provider As Integer, Country As String, CountryGroup As String, DefaultLanguage As Languages, EndUserName As String, EndUserPwd As String)
        Try
            _Source = TecDocDataSource.OnLineCloud

            _SOAPProvider = Provider
            ' Resolving "../documents/" against the service address drops the file name and steps
            ' up one folder; a malformed address throws here and is rethrown.
            _SOAPDocumentsAddress = New Uri(New Uri(ServiceAddress), "../documents/").ToString
            _SOAPCountry = Country
            _SOAPCountryGroup = CountryGroup
            _DefaultLanguage = DefaultLanguage
            _EndUserName = EndUserName
            _EndUserPwd = EndUserPwd

            Dim myHttpBind As BasicHttpBinding
            myHttpBind = New BasicHttpBinding
            With myHttpBind
                ' No transport or message security is used; both size limits are raised to
                ' Int32.MaxValue so large responses are not rejected, and sending and receiving
                ' give up after 15 and 25 seconds.
                .Security.Mode = System.ServiceModel.BasicHttpSecurityMode.None
                .MaxReceivedMessageSize = Int32.MaxValue
                .MaxBufferSize = Int32.MaxValue
                .SendTimeout = New TimeSpan(0, 0, 15)
                .ReceiveTimeout = New TimeSpan(0, 0, 25)
            End With

            Dim myEndPoint As EndpointAddress
            myEndPoint = New EndpointAddress(ServiceAddress)
            _SOAP = New Proxy.TecdocToCatClient(myHttpBind, myEndPoint)

            ' Runs last, once the proxy exists, because the online branch calls SOAP.getLanguages.
            LoadLanguages()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Filled only by the offline constructor; an online client keeps these empty values and a
    ''' SQLPwd of Nothing.
    ''' </summary>
    Public ReadOnly Property SQLServer As String = ""
    Public ReadOnly Property SQLPort As Integer = 0
    Public ReadOnly Property SQLDatabase As String = ""
    Public ReadOnly Property SQLLogin As String = ""
    Public ReadOnly Property SQLPwd As String

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property SQLConnection As SQLClient.SQLConnection
        Get
            ' Returns a new connection object each time it is read, built from ConnectionString.
            Return New SQLClient.SQLConnection(ConnectionString)
        End Get
    End Property

    Private ReadOnly Property ConnectionString As String
        Get
            Dim myConnectionString As String = ""

            ' For example, Server db1 and Port 1433 give " server=tcp:db1,1433"; the remaining
            ' parts set a 5-second connection timeout and pooling with 0 to 20 connections.
            myConnectionString &= " server=tcp:" & SQLServer & "," & SQLPort
            myConnectionString &= ";Database=" & SQLDatabase
            myConnectionString &= ";User ID=" & SQLLogin
            myConnectionString &= ";password=" & SQLPwd
            myConnectionString &= ";Connection Timeout=5"
            myConnectionString &= ";Pooling=true"
            myConnectionString &= ";Min Pool Size=" & 0
            myConnectionString &= ";Max Pool Size=" & 20

            Return myConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Initialise TecDoc Offline database Environement
    ''' </summary>
    Public Sub New(Server As String, Port As Integer, Database As String, Login As String, Pwd As String, DefaultLanguage As Languages)
        Try
            _Source = TecDocDataSource.OffLine
            _SQLServer = Server
            _SQLPort = Port
            _SQLDatabase = Database
            _SQLLogin = Login
            _SQLPwd = Pwd
            _DefaultLanguage = DefaultLanguage
            ' As with the online client, a failure while loading languages is kept in ErrMessage
            ' rather than thrown.
            LoadLanguages()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Load Client supported languages
    ''' </summary>
    Private Sub LoadLanguages()
        Try
            Select Case Source
                Case TecDocDataSource.OnLineCloud
                    Dim myLanguagesRequest As New Proxy.languagesRequest
                    With myLanguagesRequest
                        .provider = SOAPProvider
                        .lang = DefaultLanguage.ToString
                    End With
                    Dim myLanguagesResponse As Proxy.languagesResponse = SOAP.getLanguages(myLanguagesRequest)
                    ' A response without data adds no languages and leaves SupportedLanguages
                    ' empty.
                    If myLanguagesResponse.data IsNot Nothing Then
                        For Each myLanguageRecord As Proxy.languagesRecord In myLanguagesResponse.data
                            Dim myLanguageCode As Languages = Language.FromISO(myLanguageRecord.languageCode.ToString)
                            ' Each Languages value is added only once, even if several records map
                            ' to it.
                            If Not SupportedLanguages.Contains(myLanguageCode) Then
                                SupportedLanguages.Add(myLanguageCode)
                            End If
                        Next
                    End If
                Case TecDocDataSource.OffLine

                    Using myCmd As New SQLClient.SQLCommand(SQLConnection)
                        ' Reads the ISO code of each country row whose IstGruppe is 0 and converts
                        ' it the same way as the online branch.
                        myCmd.CommandText = "SELECT [ISOCode2] as Lang  FROM [TECDOC_Offline].[dbo].[010_CountryTable] where IstGruppe = 0 "

                        Do While myCmd.Read
                            Dim myCode As Languages = Language.FromISO(myCmd.ReadString("Lang"))
                            If Not SupportedLanguages.Contains(myCode) Then
                                SupportedLanguages.Add(myCode)
                            End If
                        Loop
                    End Using
            End Select
        Catch ex As Exception
            ' Swallows the error so construction still succeeds; SupportedLanguages then holds
            ' whatever was added before the failure.
            ErrMessage = ex.Message.ToString
        End Try
    End Sub

End Class
