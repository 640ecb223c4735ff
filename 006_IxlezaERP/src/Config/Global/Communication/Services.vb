Imports System.ComponentModel
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Configuration

Namespace Config.Global.Communication
    ''' <summary>
    ''' Groups the SMS gateway and e-mail settings. Each child section is fetched again through
    ''' Inherit(Me) on every read.
    ''' </summary>
    Public Class Services
        Inherits Configuration(Of Services)

        ''' <summary>
        ''' The BulkGate section has no stored values in this class. The getter returns whatever
        ''' Configuration(Of SMSGate).Inherit yields for this instance, so an edit lands on that
        ''' SMSGate object's own keys (10005001 to 10005003 and the sender type key).
        ''' </summary>
        <DisplayName("BulkGate SMS agregátor")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property AggregatorBulkGate As SMSGate
            Get
                Return Configuration(Of SMSGate).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' The chain here is Services, then Email, then ClientEmailAccount. Each link is obtained
        ''' through Inherit on the level above, so SMTP settings sit two Inherit calls below
        ''' Services.
        ''' </summary>
        <DisplayName("Email (nastavení serverů)")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Email As Email
            Get
                Return Configuration(Of Email).Inherit(Me)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Email stores no values of its own in the code shown. It only exposes the client account
    ''' section and the per-user list.
    ''' </summary>
    <ConfigurableByBranch>
    Public Class Email
        Inherits Configuration(Of Email)

        <Browsable(True)>
        <ConfigurableByBranch>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Nastavení emailu (pro potřeby ERP)")>
        <Category("")>
        <Description("")>
        Public ReadOnly Property ClientAccount() As ClientEmailAccount
            Get
                Return Configuration(Of ClientEmailAccount).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nastavení emailu (pro potřeby ERP) pro jednotlivé uživatele")>
        <Category("")>
        <Description("")>
        Public ReadOnly Property UserAccounts() As SortedList(Of Integer, Config.User.Communication.Email.UserAccount)
            Get
                ' Every read builds a new, empty SortedList keyed by Integer. Entries added to the
                ' returned list are not kept, and the next read is empty again.
                Return New SortedList(Of Integer, Config.User.Communication.Email.UserAccount)
            End Get
        End Property

        ''' <summary>
        ''' Seven SMTP fields are stored under keys 909910301 to 909910306 and 909910308. Key
        ''' 909910307 inside that run holds PreferedSender, so a new field needs a key outside all
        ''' eight.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        Public Class ClientEmailAccount
            Inherits Configuration(Of ClientEmailAccount)

            ''' <summary>
            ''' Hidden from the editor. Resolves which SMTP settings to send with for the current
            ''' session user.
            ''' </summary>
            <Browsable(False)>
            <EditorBrowsable(EditorBrowsableState.Never)>
            <ConfigurableByBranch>
            Public ReadOnly Property SMTPByPreference As ERP.Communication.Email.SMTP
                Get
                    ' Any value other than the two handled ones, including _NA, falls back to the
                    ' global account.
                    Select Case PreferedSender
                        ' Example: with nothing stored, PreferedSender reads as GlobalAddress (0).
                        ' This branch then returns a fresh SMTP built from the fields of this
                        ' class.
                        Case ClientEmailAccount.PreferedSenderType.GlobalAddress
                            Return ToSMTP()
                        Case ClientEmailAccount.PreferedSenderType.UserAddress
                            ' The user's account is used only when its sender address is
                            ' non-empty. A user with server details but no sender address still
                            ' sends through the global settings.
                            If User.Communication.Email.UserAccount.O(Session.Info.User.ID).SMTPServerMailFrom.Length = 0 Then
                                Return ToSMTP()
                            Else
                                Return User.Communication.Email.UserAccount.O(Session.Info.User.ID)
                            End If
                        Case Else
                            Return ToSMTP()
                    End Select
                End Get
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPServer As String
                Get
                    ' Each string getter reads by its numeric key with "" as the default, so an
                    ' unset server, login, password or sender reads as an empty string.
                    Return GetValueString(909910301, "")
                End Get
                Set(value As String)
                    SetValueString(909910301, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPServerPort As Integer
                Get
                    ' An unset port reads as 25.
                    Return GetValueInteger(909910302, 25)
                End Get
                Set(value As Integer)
                    ' Any Integer is written as given. The port is not range-checked here, and the
                    ' 25 fallback applies only while nothing is stored.
                    SetValueInteger(909910302, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPServerLogin As String
                Get
                    Return GetValueString(909910303, "")
                End Get
                Set(value As String)
                    SetValueString(909910303, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPServerPass As String
                Get
                    Return GetValueString(909910304, "")
                End Get
                Set(value As String)
                    SetValueString(909910304, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPServerMailFrom As String
                Get
                    ' SMTPByPreference tests the user account's SMTPServerMailFrom, not this one.
                    ' This global sender address is used whenever that branch falls back to
                    ' ToSMTP.
                    Return GetValueString(909910305, "")
                End Get
                Set(value As String)
                    SetValueString(909910305, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPUseSSL As Boolean
                Get
                    ' SSL is off when unset.
                    Return GetValueBoolean(909910306, False)
                End Get
                Set(value As Boolean)
                    SetValueBoolean(909910306, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            Public Property SMTPStartTLS As Boolean
                Get
                    ' Nothing is the Boolean default here, so an unset value reads as False.
                    Return GetValueBoolean(909910308, Nothing)
                End Get
                Set(value As Boolean)
                    ' SMTPUseSSL and SMTPStartTLS have separate keys and are copied independently
                    ' by ToSMTP and FromSMTP. Nothing in this class keeps them from both being
                    ' True.
                    SetValueBoolean(909910308, value)
                End Set
            End Property

            <Browsable(True)>
            <ConfigurableByBranch>
            <CustomConverter(CustomConverters.EnumDescConverter)>
            <DisplayName("Preferovaný způsob výběru odesílatele")>
            <Category("")>
            <Description("")>
            Public Property PreferedSender As PreferedSenderType
                Get
                    ' Stored as an integer under 909910307. An unset value reads as GlobalAddress.
                    Return GetValueInteger(909910307, PreferedSenderType.GlobalAddress)
                End Get
                Set(value As PreferedSenderType)
                    ' The enum is written as its integer, e.g. UserAddress is stored as 2, and the
                    ' getter converts the stored integer back.
                    SetValueInteger(909910307, value)
                End Set
            End Property

            <Browsable(True)>
            Enum PreferedSenderType
                ''' <summary>
                ''' Browsable(False) keeps _NA out of the editor's choices. It is still a legal
                ''' value of the property and, if stored, reads back as -1.
                ''' </summary>
                <Browsable(False)>
                _NA = -1
                <Description("1. jednotná adresa")>
                GlobalAddress = 0
                <Description("2. adresa podle uživatele")>
                UserAddress = 2
            End Enum

            ''' <summary>
            ''' Copies every SMTP field into a new object. FromSMTP does the reverse, so a new field
            ''' must be added to both.
            ''' </summary>
            Public Function ToSMTP() As ERP.Communication.Email.SMTP
                ' Each call builds a new SMTP, so changes made to the returned object never reach
                ' the stored settings; FromSMTP is the way back. PreferedSender is not among the
                ' copied fields.
                Dim s As New ERP.Communication.Email.SMTP
                With s
                    .SMTPStartTLS = SMTPStartTLS
                    .SMTPUseSSL = SMTPUseSSL
                    .SMTPServerMailFrom = SMTPServerMailFrom
                    .SMTPServer = SMTPServer
                    .SMTPServerLogin = SMTPServerLogin
                    .SMTPServerPass = SMTPServerPass
                    .SMTPServerPort = SMTPServerPort
                End With
                Return s
            End Function

            ''' <summary>
            ''' Passes each value through the property setters, so each field is written under its
            ''' own key.
            ''' </summary>
            Public Sub FromSMTP(s As ERP.Communication.Email.SMTP)
                ' A Nothing argument throws at the first member access, before any field is
                ' written. Otherwise the setters run in the listed order, so an exception in a
                ' later setter leaves the earlier fields already changed.
                With s
                    SMTPStartTLS = .SMTPStartTLS
                    SMTPUseSSL = .SMTPUseSSL
                    SMTPServerMailFrom = .SMTPServerMailFrom
                    SMTPServer = .SMTPServer
                    SMTPServerLogin = .SMTPServerLogin
                    SMTPServerPass = .SMTPServerPass
                    SMTPServerPort = .SMTPServerPort
                End With
            End Sub

            <Browsable(True)>
            <ConfigurableByBranch>
            <DisplayName("Test odesílání emailů")>
            <Category("Email")>
            <Description("")>
            <CustomEditor(CustomEditors.SMTPTesterEditor)>
            <CustomConverter(CustomConverters.SMTPTesterConverter)>
            Public ReadOnly Property SMTPTester As ERP.Communication.Email.SMTP
                Get
                    ' Built fresh by ToSMTP on each read, so the tester always gets the current
                    ' values.
                    Return ToSMTP()
                End Get
            End Property

        End Class
    End Class

    ''' <summary>
    ''' BulkGate account settings, stored under keys 10005001 to 10005003, plus the sender type.
    ''' </summary>
    Public Class SMSGate
        Inherits Configuration(Of SMSGate)

        ''' <summary>
        ''' The token is a plain string setting that reads as "" when unset. Nothing here validates
        ''' it before it is stored.
        ''' </summary>
        <DisplayName("Token")>
        Public Property AppToken As String
            Get
                Return GetValueString(10005001, "")
            End Get
            Set(value As String)
                SetValueString(10005001, value)
            End Set
        End Property

        <DisplayName("ID aplikace")>
        Public Property AppID As Integer
            Get
                ' An unset application ID reads as 0.
                Return GetValueInteger(10005002, 0)
            End Get
            Set(value As Integer)
                SetValueInteger(10005002, value)
            End Set
        End Property

        <DisplayName("Název odesílatele")>
        Public Property SenderName As String
            Get
                Return GetValueString(10005003, "")
            End Get
            Set(value As String)
                SetValueString(10005003, value)
            End Set
        End Property

        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Sender ID Type")>
        <Category("")>
        <Description("gSystem - System number, gShort - Short Code, gText - Text sender, gMobile - Mobile Connect - Sends SMS message through Mobile Connect app, gPush - Mobile Connect push - Sends a notification to the Mobile Connect app, gOwn - Own number (requires number verification), gProfile - BulkGate Profile ID")>
        Public Property SenderID As ElvaLia.Communication.BulkGate_SenderIDTypes
            Get
                ' An unset value reads as gText. The description lists the allowed sender types.
                Return GetValueInteger(3016004641, ElvaLia.Communication.BulkGate_SenderIDTypes.gText)
            End Get
            Set(value As ElvaLia.Communication.BulkGate_SenderIDTypes)
                ' The enum is stored as its integer. The getter converts the stored integer back
                ' and falls back to gText while nothing is stored.
                SetValueInteger(3016004641, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Notifier is a stand-alone section with a single flag, and the Services class above does not
    ''' expose it as a child.
    ''' </summary>
    Public Class Notifier
        Inherits Configuration(Of Notifier)

        Public Property Enabled As Boolean
            Get
                ' Unset reads as disabled.
                Return GetValueBoolean(12002001, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(12002001, value)
            End Set
        End Property
    End Class

End Namespace
