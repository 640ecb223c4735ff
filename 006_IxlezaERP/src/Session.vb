' Holds the working context: the logged-in SessionUser, licence, branch, warehouse, machine and
' language, with the shared Info instance as the one other code reads. Changing the branch can
' force a warehouse change, and both changes queue events on Beacon.Controler.UIPrivate. Setting
' User or Machine pushes application, user and machine details into SQLConfiguration, always taken
' from Info rather than from the instance being changed. SessionUser carries the account identity
' and provides four shared built-in users, and Clone on both classes builds separate copies.
Imports Ixleza.ERP.Base
Imports Ixleza.ElvaLia.Base
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Security
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Access
Imports System
Imports System.ComponentModel
Imports System.Reflection

Public Class Session
	Implements ICloneable

	''' <summary>
	''' ContextStatic gives each context its own copy of this field. The initializer builds a
	''' session with branch and warehouse -1 by writing the backing fields directly, so no events
	''' are queued.
	''' </summary>
	<ContextStatic()> _
	Private Shared InfoGeneral As New Session(-1, -1)

	Public Shared ReadOnly Property Info As Session
		Get
			Return InfoGeneral
		End Get
	End Property

	#Region "Definice trid"
	Public Class MachineInfo
		Public ReadOnly Property MachineName As String = ""
		Public ReadOnly Property IsRDPSession As Boolean = False

		Sub New(ByVal MachineName As String, ByVal IsRDPSession As Boolean)
			Me.MachineName = MachineName
			Me.IsRDPSession = IsRDPSession
		End Sub
	End Class
#End Region

#Region "Constructor"
	Public Sub New(ByVal IDStredisko As Integer, ByVal IDSklad As Integer)
		Me.iIDStredisko = IDStredisko
		Me.iIDSklad = IDSklad
		' Assigning Machine runs UpdateSQLClientInfo. While the first Info is being created it is
		' still Nothing, so at that point only the application name and version are written.
		Me.Machine = New MachineInfo("", False)
	End Sub
#End Region

#Region "Trida"
	''' <summary>
	''' The copy gets branch and warehouse through the constructor, so no events are queued and no
	''' access check runs. Machine is shared by reference, and User is cloned, which fails if User
	''' is Nothing. State, IDPartner and IDPrijemce keep their defaults.
	''' </summary>
	Public Function Clone() As Object Implements ICloneable.Clone
		Dim Nfo As New Session(Me.IDStredisko, Me.IDSklad)
		With Nfo
			.Licence = Me.Licence
			.IDProvozovna = Me.IDProvozovna
			.Machine = Me.Machine
			.User = CType(Me.User.Clone(), SessionUser)
		End With

		Return Nfo
	End Function

	Public Property State As SessionStates = SessionStates.offline

	<ThreadStatic()>
	Private iLicence As New Licencing.Licence

	<EditorBrowsable(EditorBrowsableState.Never)>
	Public Property Licence As Licencing.Licence
		Get
			Return Me.iLicence
		End Get
		Set(ByVal value As Licencing.Licence)
			Me.iLicence = value
		End Set
	End Property
	Public Property IDProvozovna As Integer = 1
	Public Property IDStredisko As Integer
		Get
			' The plain property always passes True, so assignments through it queue
			' ZmenaStrediska and, when a warehouse switch is forced, ZmenaSkladu.
			Return Me.IDStredisko(True)
		End Get
		Set(ByVal value As Integer)
			Me.IDStredisko(True) = value
		End Set
	End Property

	''' <summary>
	''' The new branch is stored first, then checked against the current warehouse. If that pairing
	''' has no access, this instance's warehouse moves to the branch's main warehouse. Its event
	''' is queued before the branch event.
	''' </summary>
	Public Property IDStredisko(ByVal GenerateEvent As Boolean) As Integer
		Get
			Return Me.iIDStredisko
		End Get
		Set(ByVal value As Integer)
			Me.iIDStredisko = value

			' Example: the branch is set to 5 while the warehouse is 3. If MaPristupStredisko(5,
			' 3) is False, the warehouse becomes IDHlavniSkladStrediska(5), using the same
			' GenerateEvent flag.
			If Company.Warehouse.MaPristupStredisko(value, IDSklad) = False Then
				Me.IDSklad(GenerateEvent) = Company.Warehouse.IDHlavniSkladStrediska(value)
			End If

			' Both paths queue an event; GenerateEvent only chooses which of the two kinds.
			If GenerateEvent Then
				Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate.ZmenaStrediska)
			Else
				Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate.ZmenaStrediska_woEvent)
			End If
		End Set
	End Property
	Private iIDStredisko As Integer = -1

	Public Property IDSklad As Integer
		Get
			Return Me.iIDSklad
		End Get
		Set(ByVal value As Integer)
			' Passing True means plain assignments always queue ZmenaSkladu.
			Me.IDSklad(True) = value
		End Set
	End Property
	Private iIDSklad As Integer = -1

	''' <summary>
	''' Unlike the branch setter, this performs no access check, so a warehouse outside the current
	''' branch is stored as given.
	''' </summary>
	Public Property IDSklad(ByVal GenerateEvent As Boolean) As Integer
		Get
			Return Me.iIDSklad
		End Get
		Set(ByVal value As Integer)
			Me.iIDSklad = value

			If GenerateEvent Then
				Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate.ZmenaSkladu)
			Else
				Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate.ZmenaSkladu_woEvent)
			End If
		End Set
	End Property

#End Region

#Region "Session_User"
	Public Property User As SessionUser
		Get
			Return Me.iUser
		End Get
		Set(ByVal value As SessionUser)
			Me.iUser = value
			' UpdateSQLClientInfo reads the shared Info, so when this instance is not Info, the
			' user just set is not the one written to SQLConfiguration.
			UpdateSQLClientInfo()
		End Set
	End Property
	''' <summary>
	''' A new session starts with an empty SessionUser, whose ID is -1 and whose user name is empty.
	''' </summary>
	Private iUser As New SessionUser
#End Region

#Region "Jazyk"
	Public Property Language(ByVal SwitchCulture As Boolean) As Languages
		Get
			' The language is held by the translator, not by this Session, so every instance and
			' every clone reads and writes the same value.
			Return Culture.Translation.Translator.ActiveLanguage(SwitchCulture)
		End Get
		Set(ByVal value As Languages)
			Culture.Translation.Translator.ActiveLanguage(SwitchCulture) = value
		End Set
	End Property

	Public Property Language As Languages
		Get
			' The plain form always passes True for SwitchCulture.
			Return Me.Language(True)
		End Get
		Set(ByVal value As Languages)
			Me.Language(True) = value
		End Set
	End Property
#End Region

#Region "Database"
	Public ReadOnly Property Database As SQLConfiguration
		Get
			Return SQLConfiguration.Configuration(DataSourceType.Internal)
		End Get
	End Property

	Public ReadOnly Property Database(ByVal src As DataSourceType) As SQLConfiguration
		Get
			Return SQLConfiguration.Configuration(src)
		End Get
	End Property
#End Region

#Region "Machine"
	Public Property Machine As MachineInfo
		Get
			Return Me.iMachine
		End Get
		Set(ByVal value As MachineInfo)
			Me.iMachine = value
			' This runs the same refresh as User. If Info's machine is Nothing, the machine name
			' line is skipped and the previous value stays in SQLConfiguration.
			UpdateSQLClientInfo()
		End Set
	End Property
	Private iMachine As New MachineInfo("", False)
#End Region

	Private Sub UpdateSQLClientInfo()
		' Application name and version are written on every call. User and machine values are
		' skipped when Info or its parts are Nothing, which leaves earlier values in place.
		' Exceptions are logged and swallowed, so the User and Machine setters do not throw from
		' here.
		Try
			SQLConfiguration.ApplicationName = ElvaLia.Application.Name
			SQLConfiguration.ApplicationVersion = ElvaLia.Application.Version

			If Not Info Is Nothing Then
				If Not Info.User Is Nothing Then
					SQLConfiguration.ApplicationUser = Info.User.UserName
					SQLConfiguration.ApplicationUserID = Info.User.ID
				End If
				If Not Info.Machine Is Nothing Then SQLConfiguration.ApplicationMachine = Info.Machine.MachineName
			End If
		Catch ex As Exception
			Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
		End Try
	End Sub

#Region "Docasne pole pro vazbu Partner/prijemce pro validaci adresy v objednavce v CRM"
	''' <summary>
	''' Friend fields let code in the same assembly bypass the properties; Clone copies neither of
	''' them.
	''' </summary>
	Friend iIDPartner As Integer = -1
	Friend iIDPrijemce As Integer = -1
	Public Property IDPartner As Integer
		Get
			Return Me.iIDPartner
		End Get
		Set(ByVal value As Integer)
			Me.iIDPartner = value
		End Set
	End Property
	Public Property IDPrijemce As Integer
		Get
			Return Me.iIDPrijemce
		End Get
		Set(ByVal value As Integer)
			Me.iIDPrijemce = value
		End Set
	End Property
#End Region

End Class

#Region "Factory definice"
''' <summary>
''' The fields are public and writable, and Clone gives a copy whose changes do not touch the
''' original.
''' </summary>
Public Class SessionUser
	Implements ICloneable

	Public iID As Integer = -1
	Public iIDAccount As Integer = -1
	Public iIDGroup As Integer = -1
	Public iIDPhoneLine As Integer = -1
	Public iUserName As String = ""
	Public iGroupName As String = ""
	Public iIsSupervisor As Boolean = False
	Public iUserPwd As String = ""
	Public iUserPin As Integer = 0
	Public iIDApproving As Integer = -1
	Public iLoginType As AuthenticationMethod = AuthenticationMethod.SQLServerAccount
	Public iInterfaceType As InterfaceTypes = InterfaceTypes.StandardV9

	''' <summary>
	''' Built-in users have fixed negative IDs, account and group -1, approving 0, an empty password
	''' and InterfaceType Other; each is a single shared instance.
	''' </summary>
	Public Shared UserEShop As New SessionUser(-55, -1, -1, "EShop", "", False, "", 0, 0, AuthenticationMethod.SQLServerAccount, InterfaceTypes.Other)
	Public Shared UserEDI As New SessionUser(-65, -1, -1, "EDI", "", False, "", 0, 0, AuthenticationMethod.SQLServerAccount, InterfaceTypes.Other)
	Public Shared UserAPI As New SessionUser(-200, -1, -1, "API", "", False, "", 0, 0, AuthenticationMethod.SQLServerAccount, InterfaceTypes.Other)
	Public Shared UserNxDEI As New SessionUser(-201, -1, -1, "NxDEI (API)", "", False, "", 0, 0, AuthenticationMethod.SQLServerAccount, InterfaceTypes.Other)


	''' <summary>
	''' IDPhoneLine is not a parameter, so it stays -1.
	''' </summary>
	Public Sub New(ByVal ID As Integer, ByVal IDAccount As Integer, ByVal IDGroup As Integer, ByVal UserName As String, ByVal GroupName As String, ByVal IsSupervisor As Boolean, ByVal UserPwd As String, ByVal UserPin As Integer, ByVal IDApproving As Integer, ByVal LoginType As AuthenticationMethod, ByVal InterfaceType As InterfaceTypes)
		Me.iID = ID
		Me.iIDAccount = IDAccount
		Me.iIDGroup = IDGroup
		Me.iUserName = UserName
		Me.iGroupName = GroupName
		Me.iIsSupervisor = IsSupervisor
		Me.iUserPwd = UserPwd
		Me.iUserPin = UserPin
		Me.iIDApproving = IDApproving
		Me.iLoginType = LoginType
		Me.iInterfaceType = InterfaceType
	End Sub
	Public Sub New()
	End Sub

	''' <summary>
	''' Copies all twelve fields one by one; strings are immutable, so sharing them does not link
	''' the copy to the original.
	''' </summary>
	Public Function Clone() As Object Implements ICloneable.Clone
		Dim user As New SessionUser()
		With user
			.iID = Me.iID
			.iIDAccount = Me.iIDAccount
			.iIDGroup = Me.iIDGroup
			.iIDPhoneLine = Me.iIDPhoneLine
			.iUserName = Me.iUserName
			.iGroupName = Me.iGroupName
			.iIsSupervisor = Me.iIsSupervisor
			.iUserPwd = Me.iUserPwd
			.iUserPin = Me.iUserPin
			.iIDApproving = Me.iIDApproving
			.iLoginType = Me.iLoginType
			.iInterfaceType = Me.iInterfaceType
		End With

		Return user
	End Function		

#Region "Vlastnosti"
	Public ReadOnly Property ID As Integer
		Get
			Return Me.iID
		End Get
	End Property

	Public ReadOnly Property IDAccount As Integer
		Get
			Return Me.iIDAccount
		End Get
	End Property

	Public ReadOnly Property IDGroup As Integer
		Get
			Return Me.iIDGroup
		End Get
	End Property

	Public Property IDPhoneLine As Integer
		Get
			Return Me.iIDPhoneLine
		End Get
		Set(ByVal value As Integer)
			Me.iIDPhoneLine = value
		End Set
	End Property

	Public ReadOnly Property UserName As String
		Get
			Return Me.iUserName
		End Get
	End Property

	Public ReadOnly Property GroupName As String
		Get
			Return Me.iGroupName
		End Get
	End Property

	Public ReadOnly Property IsSupervisor As Boolean
		Get
			Return Me.iIsSupervisor
		End Get
	End Property

	Public ReadOnly Property UserPwd As String
		Get
			Return Me.iUserPwd
		End Get
	End Property

	Public ReadOnly Property UserPin As Integer
		Get
			Return Me.iUserPin
		End Get
	End Property
	Public ReadOnly Property IDApproving As Integer
		Get
			Return iIDApproving
		End Get
	End Property

	Public ReadOnly Property LoginType As AuthenticationMethod
		Get
			Return Me.iLoginType
		End Get
	End Property

	''' <summary>
	''' Urcuje pro jaky typ interface je prihlasen aktualni uzivatel
	''' </summary>
	''' <returns>Typ interface pro prihlaseneho uzivatele</returns>
	Public Property InterfaceType As InterfaceTypes
		Get
			Return Me.iInterfaceType
		End Get
		Set(ByVal value As InterfaceTypes)
			Me.iInterfaceType = value
		End Set
	End Property


	Public ReadOnly Property BlockedModules As List(Of String)
		Get
			' The list is looked up from IDAccount on every read, with no caching in this class.
			Return Users.Access.Modules.BlockedModules(Me.IDAccount)
		End Get
	End Property
#End Region

End Class
#End Region
