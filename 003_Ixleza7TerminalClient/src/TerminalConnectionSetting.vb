''' <summary>
''' Holds one connection entry as plain mutable state: identity, grouping, server and credentials,
''' display and redirection options, gateway settings and a runtime status. Every field starts at an
''' initializer default. Each field is exposed through a property that stores and returns it
''' unchanged, with two exceptions: ID is read-only, and Group substitutes a language-dependent
''' placeholder when it is empty. No setter validates anything, so ranges and consistency between
''' related flags are left to callers.
''' </summary>
Public Class TerminalConnectionSetting
    ''' <summary>
    ''' Status values start at 1, with _NA as -1, and there is no 0 member, so an enum field left at
    ''' its Integer default would hold an undeclared value; iConnectionStatus is therefore
    ''' initialised to _NA explicitly.
    ''' </summary>
    Public Enum ConnectionStatusList
        _NA = -1
        Offline = 1
        Online = 2
        Connecting = 3
    End Enum
    ''' <summary>
    ''' Identity of the entry; only the constructors assign it, because the ID property has no
    ''' setter.
    ''' </summary>
    Private iID As String = ""
    Private iConnectionGroup As String = ""
    Private iConnectionName As String = ""
    Private iConnectionServer As String = ""
    Private iConnectionUser As String = ""
    Private iConnectionPwd As String = ""

    ''' <summary>
    ''' Defaults for a caller that never sets them: port 3389, palette value 24, drives redirected
    ''' and printers not.
    ''' </summary>
    Private iConnectionPort As Integer = 3389
    Private iConnectionPrinters As Boolean = False
    Private iConnectionDrives As Boolean = True
    Private iConnectionColorPallete As Integer = 24
    Private iConnectionConsole As Boolean = False
    Private iConnectionSmartSize As Boolean = False

    Private iConnectionUseIxlezaSSL As Boolean = False
    Private iConnectionCertFileName As String = ""

    Private iConnectionUseRDGateway As Boolean = False
    Private iConnectionGateway As String = ""
    ''' <summary>
    ''' The gateway port defaults to 443 and is kept apart from Port, so changing one never affects
    ''' the other.
    ''' </summary>
    Private iConnectionGatewayPort As Integer = 443
    Private iConnectionGatewayUser As String = ""
    Private iConnectionGatewayPWD As String = ""
    Private iConnectionGatewayUseUserLogin As Boolean = False

    Private iConnectionFullScreen As Boolean = False
    Private iConnectionMultiMon As Boolean = False

    Private iConnectionUserLogOut As Boolean = False

    ''' <summary>
    ''' Starts at _NA, so a new entry reports no status until a caller assigns one.
    ''' </summary>
    Private iConnectionStatus As ConnectionStatusList = ConnectionStatusList._NA
    ''' <summary>
    ''' Plain storage with no transition rules: any status can follow any other, and because an enum
    ''' accepts any Integer, undeclared values are kept as well.
    ''' </summary>
    Public Property ConnectionStatus() As ConnectionStatusList
        Set(ByVal value As ConnectionStatusList)
            Me.iConnectionStatus = value
        End Set
        Get
            Return Me.iConnectionStatus
        End Get
    End Property

    ''' <summary>
    ''' Copies the six values as given, without checks, so ID may be empty or may duplicate another
    ''' entry's ID; every other field keeps its initializer default. Passing Nothing for Group makes
    ''' the Group getter throw, because it reads Length.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal Group As String, ByVal Name As String, ByVal Server As String, ByVal User As String, ByVal Pwd As String)
        Me.iID = ID
        Me.iConnectionGroup = Group
        Me.iConnectionName = Name
        Me.iConnectionServer = Server
        Me.iConnectionUser = User
        Me.iConnectionPwd = Pwd
    End Sub

    ''' <summary>
    ''' Generates a fresh GUID string as ID; all text fields stay empty, so Group reads back as the
    ''' placeholder.
    ''' </summary>
    Public Sub New()
        Me.iID = System.Guid.NewGuid.ToString
    End Sub
    Public ReadOnly Property ID() As String
        Get
            Return Me.iID
        End Get
    End Property

    Public Property Group() As String
        Set(ByVal value As String)
            Me.iConnectionGroup = value
        End Set
        Get
            ' An empty group is shown as a placeholder chosen by IsCzechOS: with OSLanguage "cs"
            ' it is "<bez skupiny>", otherwise "<no group>". Reading the placeholder and writing
            ' it back stores it as a real group name, and a stored Nothing makes Length throw a
            ' NullReferenceException.
            Return If(Me.iConnectionGroup.Length > 0, Me.iConnectionGroup, If(GlobalSettings.IsCzechOS(), "<bez skupiny>", "<no group>"))
        End Get
    End Property
    Public Property Name() As String
        Set(ByVal value As String)
            Me.iConnectionName = value
        End Set
        Get
            Return Me.iConnectionName
        End Get
    End Property
    Public Property Server() As String
        Set(ByVal value As String)
            Me.iConnectionServer = value
        End Set
        Get
            Return Me.iConnectionServer
        End Get
    End Property
    Public Property User() As String
        Set(ByVal value As String)
            Me.iConnectionUser = value
        End Set
        Get
            Return Me.iConnectionUser
        End Get
    End Property
    Public Property Pwd() As String
        Set(ByVal value As String)
            Me.iConnectionPwd = value
        End Set
        Get
            Return Me.iConnectionPwd
        End Get
    End Property
    ''' <summary>
    ''' No range check; 0, negative or out-of-range ports are stored as given.
    ''' </summary>
    Public Property Port() As Integer
        Set(ByVal value As Integer)
            Me.iConnectionPort = value
        End Set
        Get
            Return Me.iConnectionPort
        End Get
    End Property
    Public Property Printers() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionPrinters = value
        End Set
        Get
            Return Me.iConnectionPrinters
        End Get
    End Property
    Public Property Drives() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionDrives = value
        End Set
        Get
            Return Me.iConnectionDrives
        End Get
    End Property
    Public Property ConsoleUser() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionConsole = value
        End Set
        Get
            Return Me.iConnectionConsole
        End Get
    End Property
    ''' <summary>
    ''' Stored as any Integer; nothing limits it to the default 24 or to other fixed values.
    ''' </summary>
    Public Property ColorPallete() As Integer
        Set(ByVal value As Integer)
            Me.iConnectionColorPallete = value
        End Set
        Get
            Return Me.iConnectionColorPallete
        End Get
    End Property
    Public Property SmartSize() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionSmartSize = value
        End Set
        Get
            Return Me.iConnectionSmartSize
        End Get
    End Property
    ''' <summary>
    ''' Only a flag; Gateway, GatewayPort and the gateway credentials are kept whether or not it is
    ''' set.
    ''' </summary>
    Public Property UseRDGateway() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionUseRDGateway = value
        End Set
        Get
            Return Me.iConnectionUseRDGateway
        End Get
    End Property
    Public Property Gateway() As String
        Set(ByVal value As String)
            Me.iConnectionGateway = value
        End Set
        Get
            Return Me.iConnectionGateway
        End Get
    End Property
    Public Property GatewayPort() As Integer
        Set(ByVal value As Integer)
            Me.iConnectionGatewayPort = value
        End Set
        Get
            Return Me.iConnectionGatewayPort
        End Get
    End Property
    Public Property GatewayUser() As String
        Set(ByVal value As String)
            Me.iConnectionGatewayUser = value
        End Set
        Get
            Return Me.iConnectionGatewayUser
        End Get
    End Property
    Public Property GatewayPWD() As String
        Set(ByVal value As String)
            Me.iConnectionGatewayPWD = value
        End Set
        Get
            Return Me.iConnectionGatewayPWD
        End Get
    End Property
    Public Property GatewayUseUserLogin() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionGatewayUseUserLogin = value
        End Set
        Get
            Return Me.iConnectionGatewayUseUserLogin
        End Get
    End Property

    Public Property ConnectionUseIxlezaSSL() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionUseIxlezaSSL = value
        End Set
        Get
            Return Me.iConnectionUseIxlezaSSL
        End Get
    End Property

    Public Property ConnectionCertFileName() As String
        Set(ByVal value As String)
            Me.iConnectionCertFileName = value
        End Set
        Get
            Return Me.iConnectionCertFileName
        End Get
    End Property

    Public Property ConnectionFullScreen() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionFullScreen = value
        End Set
        Get
            Return Me.iConnectionFullScreen
        End Get
    End Property

    Public Property ConnectionMultiMon() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionMultiMon = value
        End Set
        Get
            Return Me.iConnectionMultiMon
        End Get
    End Property

    Public Property ConnectionUserLogOut() As Boolean
        Set(ByVal value As Boolean)
            Me.iConnectionUserLogOut = value
        End Set
        Get
            Return Me.iConnectionUserLogOut
        End Get
    End Property
End Class
