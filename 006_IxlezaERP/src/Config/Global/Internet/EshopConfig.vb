' Declares per-branch configuration classes for the online shop's e-mail, SMTP, privacy, redirect
' and blog settings. Each class inherits Configuration(Of T), and each setting is a property-grid
' property whose getter and setter forward to a GetValue/SetValue helper keyed by a numeric
' setting ID. No two properties in these classes share a key, so a new setting needs an unused
' number. The attributes drive the editing UI: DisplayName, Category and Description label each
' entry, and CustomEditor/CustomConverter choose special editors, including expandable nested
' objects. EshopV9Email owns one EshopV9EmailSMTP instance, while OtherSettings and BlogSettings
' rebuild their nested groups through Configuration(Of T).Inherit(Me) on every read; two
' EmailByBranch members and Utils talk to database tables directly.
Option Explicit On
Option Infer Off
Option Strict On

Imports Ixleza.ERP.Config
Imports System.ComponentModel
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Communication.Email

Namespace Config.Global.Internet

    ''' <summary>
    ''' The class carries ConfigurableByBranch, and so does every property in it except SMTP and the
    ''' two EmailByBranch members.
    ''' </summary>
    <ConfigurableByBranch()>
    Public Class EshopV9Email
        Inherits Configuration(Of EshopV9Email)

        ''' <summary>
        ''' Initialized once per EshopV9Email instance with New rather than through Inherit, so
        ''' repeated reads return the same EshopV9EmailSMTP object. ExpandableClassConverter lets
        ''' the grid unfold its connection settings inline under this entry.
        ''' </summary>
        <Browsable(True), DisplayName("Nastavení SMTP"), Category("Informační služby"), Description(""), CustomConverter(CustomConverters.ExpandableClassConverter)> Public ReadOnly Property SMTP() As EshopV9EmailSMTP = New EshopV9EmailSMTP

        ''' <summary>
        ''' Chooses between one company-wide copy address and a separate address per branch. This
        ''' class only stores the flag; nothing here consults it when ProviderEmailSendAdress or
        ''' EmailByBranch is read.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Adresa provozovatele (rozlišovat podle střediska)"), Category("Email"), Description("Nastavení určuje zda pro zasílání kopií emailů, odesílaných zákazníkům se použije jediná společná adresa pro celou firmu, nebo samostatná adresa pro každou provozovnu")> Public Property ProviderEmailSendByBranch() As Boolean
            Get
                Return GetValueBoolean(8110021)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110021, value)
            End Set
        End Property

        ''' <summary>
        ''' Called with no fallback argument, unlike NoReplyEmailAddress, so what an unset key
        ''' yields depends entirely on GetValueString itself.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Adresa provozovatele"), Category("Email"), Description("(Pro zasílání kopií emailů, odesílaných zákazníkům)")> Public Property ProviderEmailSendAdress() As String
            Get
                Return GetValueString(8110022)
            End Get
            Set(ByVal value As String)
                SetValueString(8110022, value)
            End Set
        End Property

        ''' <summary>
        ''' The only address property here that passes a literal fallback as the second argument to
        ''' GetValueString.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Adresa emailu odesílatele eshopu"), Category("Email"), Description("(Pro zasílání emailů z formulářů kontaktních, sdílení, zapomenuté heslo, potvrzení registrace, stav platební brány, potvrzení objednávky)")> Public Property NoReplyEmailAddress() As String
            Get
                Return GetValueString(8110528, "noreply@eshop.example")
            End Get
            Set(ByVal value As String)
                SetValueString(8110528, value)
            End Set
        End Property

        ''' <summary>
        ''' Maps branch ID to e-mail address and is rebuilt from the branch table on every read
        ''' instead of from the key store. It has no setter, so the custom editor and converter only
        ''' receive the current list. Each read runs a fresh query; cache the result if it is needed
        ''' repeatedly.
        ''' </summary>
        <Browsable(True), DisplayName("Adresa provozovatele (seznam podle středisek)"), Category("Email"), Description("(Pro zasílání kopií emailů, odesílaných zákazníkům)"), CustomEditor(CustomEditors.EmailAddressByBranchEditor), CustomConverter(CustomConverters.EmailAddressByBranchConverter)> Public ReadOnly Property EmailByBranch() As SortedList(Of Integer, String)
            Get
                ' Created before the Try so that a failing query still returns an empty or partly
                ' filled list rather than Nothing.
                Dim list As New SortedList(Of Integer, String)()
                Try
                    Using sqlCmd As New SQLCommand()
                        Dim sqlReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        ' ISNULL turns a NULL e-mail into an empty string, so CStr below never
                        ' meets DBNull. SortedList orders entries by key regardless of the ORDER
                        ' BY.
                        sqlCmd.CommandText = "SELECT ID, isnull(ADR_Email,'') as Email FROM PROVOZOVNY_CIS_Strediska with (nolock) WHERE ID is not null ORDER BY ID"
                        sqlReader = sqlCmd.ExecuteReader()
                        While sqlReader.Read()
                            Dim email As String = CStr(sqlReader("Email"))
                            ' Branches with no e-mail are left out. The value is not trimmed, so a
                            ' whitespace-only address passes this test. Example: rows (1, an
                            ' address), (2, empty) and (3, NULL) give a list holding key 1 only.
                            If email.Length > 0 Then
                                ' SortedList.Add throws on a duplicate key; the Catch then logs
                                ' the error and the entries added so far are returned.
                                list.Add(CInt(sqlReader("ID")), email)
                            End If
                        End While
                        ' Closes the reader explicitly; the Using block disposes only the command.
                        sqlReader.Close()
                    End Using
                Catch ex As Exception
                    ' Logs the error with the current member and swallows it, so callers cannot
                    ' tell a failed query from a table with no addresses.
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
                Return list
            End Get
        End Property

        ''' <summary>
        ''' Lookup for one branch, hidden from the grid because it has no attributes. It builds the
        ''' SQL by appending the integer ID and reads at most the first row. It returns that row's
        ''' trimmed e-mail, or an empty string when no row matches, the e-mail is NULL, or the query
        ''' throws.
        ''' </summary>
        Public ReadOnly Property EmailByBranch(ByVal IDBranch As Integer) As String
            Get
                Try
                    Using sqlCmd As New SQLCommand()
                        Dim sqlReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        sqlCmd.CommandText = "SELECT ID, isnull(ADR_Email,'') as Email FROM PROVOZOVNY_CIS_Strediska with (nolock) WHERE ID = " & IDBranch & " ORDER BY ID"
                        sqlReader = sqlCmd.ExecuteReader()
                        If sqlReader.Read() Then
                            ' Returning inside Using still disposes the command. Trimming here
                            ' differs from the list overload, which keeps surrounding whitespace.
                            Return sqlReader("Email").ToString.Trim
                        Else
                            Return ""
                        End If
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return ""
                End Try
            End Get
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Objednávka - předmět emailu"), Category("Email"), Description("")> Public Property EmailSubject() As String
            Get
                Return GetValueString(8110017)
            End Get
            Set(ByVal value As String)
                SetValueString(8110017, value)
            End Set
        End Property

        ''' <summary>
        ''' Read and written through the N-variant helpers, unlike the plain-string properties
        ''' around it, and edited in the grid through the long-text list editor.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Objednávka - text v emailu"), Category("Email"), Description(""), CustomEditor(CustomEditors.ValueLongStringListEditor), CustomConverter(CustomConverters.ValueLongStringListConverter)> Public Property EmailText() As String
            Get
                Return GetValueNString(8110018)
            End Get
            Set(ByVal value As String)
                SetValueNString(8110018, value)
            End Set
        End Property

        ''' <summary>
        ''' Together with ProviderEmailSendByBranch and the two address properties, this decides
        ''' whether and where customer e-mail copies go; this class only stores these values and
        ''' combines none of them.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Odesílat kopie emailů provozovateli"), Category("Email"), Description("Odesílání kopie emailu pro zákazníka na email provozovatele (viz adresa provozovatele)")> Public Property ProviderEmailSend() As Boolean
            Get
                Return GetValueBoolean(8110020)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110020, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Zobrazení vlastního textu v emailu nahoře"), Category("Email"), Description("")> Public Property IsCustomEmailTextOnTop() As Boolean
            Get
                Return GetValueBoolean(8110517)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110517, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Automaticky odesílat potvrzovací emaily po vytvoření objednávky"), Category("Chování systému"), Description("")> Public Property ForceOrderConfirmationEmail() As Boolean
            Get
                Return GetValueBoolean(8110504)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110504, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Objednávka - Odeslat soubor pro vrácení zboží emailem"), Category("Email"), Description("")> Public Property ReturnedGoodsFilesSendByEmail() As Boolean
            Get
                Return GetValueBoolean(8110545)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110545, value)
            End Set
        End Property

        ''' <summary>
        ''' The only property that calls ConfigurationRepository directly instead of a base helper.
        ''' It passes IDBranch explicitly, so the file is read and stored for the branch this
        ''' instance is configured for.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Objednávka - Soubor pro vrácení zboží pro odeslání v emailu"), Category("Email"), Description(""), CustomEditor(CustomEditors.FileSystemEditor), CustomConverter(CustomConverters.FileSystemConverter)> Public Property ReturnedGoodsFiles() As File
            Get
                Return ConfigurationRepository.GetValueFile(8110546, IDBranch)
            End Get
            Set(value As File)
                ConfigurationRepository.SetValueFile(8110546, value, IDBranch)
            End Set
        End Property

        ''' <summary>
        ''' Its key is 8111014, while its neighbours use 8110xxx numbers. Stored values are looked
        ''' up by this exact number, so it must stay as written.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Kopie emailů objednávek je zasílána na emaily středisek."), Category("Email"), Description("")> Public Property IsOrderEmailCopyToSendedByBranch() As Boolean
            Get
                Return GetValueBoolean(8111014)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8111014, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Email pro zasílání kopie objednávek"), Category("Email"), Description("Nastavení emailu pro zasílání kopii objednávek")> Public Property SendOrderEmailCopyTo() As String
            Get
                Return GetValueString(8110628)
            End Get
            Set(value As String)
                SetValueString(8110628, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Email pro kontaktní formulář"), Category("Email"), Description("Nastavení emailu pro kontaktní formulář")> Public Property ContactFormEmail() As String
            Get
                Return GetValueString(8110816)
            End Get
            Set(value As String)
                SetValueString(8110816, value)
            End Set
        End Property

        ''' <summary>
        ''' One template per language, held in a SortedList keyed by Languages. The Description
        ''' lists placeholders {0} to {4}; the text is only stored here and is not checked against
        ''' that list.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Email objednávky - Šablona předmětu"), Category("Email"), Description("Parametry {X} | 0 - Nazev spolecnosti, 1 - Jméno, 2 - Příjmení, 3 - Název eshopu, 4 - Číslo objednávky"), CustomEditor(CustomEditors.LocalizedStringEditor), CustomConverter(CustomConverters.LocalizedStringConverter)> Public Property OrderEmailSubject() As SortedList(Of ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110810)
            End Get
            Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110810, value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as a single string per branch, separate from SendOrderEmailCopyTo and
        ''' ContactFormEmail, which use their own keys.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Objednávka - Email pro odpověď v potvrzení"), Category("Email"), Description("Nastavení emailu pro odpověd na potvrzení objednávky")> Public Property OrderEmailReplyTo() As String
            Get
                Return GetValueString(8110755)
            End Get
            Set(value As String)
                SetValueString(8110755, value)
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Holds SMTP connection settings for EshopV9Email.SMTP. ToSMTP and FromSMTP copy them field by
    ''' field to and from the SMTP type imported from the e-mail communication namespace.
    ''' </summary>
    <ConfigurableByBranch()>
    Public Class EshopV9EmailSMTP
        Inherits Configuration(Of EshopV9EmailSMTP)

        <Browsable(True), ConfigurableByBranch(), DisplayName("SMTP SSL autentifikace"), Category("Email"), Description("")> Public Property SMTPUseSSL() As Boolean
            Get
                Return GetValueBoolean(8110019)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110019, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("SMTP Start TLS"), Category("Email"), Description("")> Public Property SMTPStartTLS() As Boolean
            Get
                Return GetValueBoolean(8110023)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110023, value)
            End Set
        End Property

        ''' <summary>
        ''' Sender address used for the SMTP connection, stored under its own key and separate from
        ''' EshopV9Email.NoReplyEmailAddress.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Adresa odesílatele"), Category("Email"), Description("Emailová adresa provozovatele eshopu, ze které bude email zákazníkům odesílán")> Public Property SMTPServerMailFrom() As String
            Get
                Return GetValueString(8110016)
            End Get
            Set(ByVal value As String)
                SetValueString(8110016, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("SMTP server"), Category("Email"), Description("")> Public Property SMTPServer() As String
            Get
                Return GetValueString(8110695)
            End Get
            Set(ByVal value As String)
                SetValueString(8110695, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("SMTP server port"), Category("Email"), Description("")> Public Property SMTPServerPort() As Integer
            Get
                ' Passes 25 as the fallback argument, so the port has a value even when no port
                ' was configured.
                Return GetValueInteger(8110696, 25)
            End Get
            Set(ByVal value As Integer)
                SetValueInteger(8110696, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("SMTP server login"), Category("Email"), Description("")> Public Property SMTPServerLogin() As String
            Get
                Return GetValueString(8110697)
            End Get
            Set(ByVal value As String)
                SetValueString(8110697, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("SMTP server password"), Category("Email"), Description(""), PasswordPropertyText(True)> Public Property SMTPServerPass() As String
            Get
                ' PasswordPropertyText only masks the value in the grid. The value is still read
                ' and written as an ordinary String through the same helpers as the other fields.
                Return GetValueString(8110698, "")
            End Get
            Set(ByVal value As String)
                SetValueString(8110698, value)
            End Set
        End Property

        ''' <summary>
        ''' Builds a new SMTP object on each call, reading each of the seven settings once. Later
        ''' changes to this configuration do not reach a copy that has already been returned.
        ''' </summary>
        Public Function ToSMTP() As SMTP
            Dim sm As New SMTP
            With sm
                .SMTPUseSSL = SMTPUseSSL
                .SMTPStartTLS = SMTPStartTLS
                .SMTPServerMailFrom = SMTPServerMailFrom
                .SMTPServer = SMTPServer
                .SMTPServerLogin = SMTPServerLogin
                .SMTPServerPass = SMTPServerPass
                .SMTPServerPort = SMTPServerPort
            End With
            Return sm
        End Function

        ''' <summary>
        ''' Writes all seven fields from s through this class's setters in the listed order, so each
        ''' becomes its own SetValue call. With dereferences s on the first field read, so passing
        ''' Nothing throws NullReferenceException before anything is written.
        ''' </summary>
        Public Sub FromSMTP(ByVal s As SMTP)
            With s
                SMTPUseSSL = .SMTPUseSSL
                SMTPStartTLS = .SMTPStartTLS
                SMTPServerMailFrom = .SMTPServerMailFrom
                SMTPServer = .SMTPServer
                SMTPServerLogin = .SMTPServerLogin
                SMTPServerPass = .SMTPServerPass
                SMTPServerPort = .SMTPServerPort
            End With
        End Sub

        ''' <summary>
        ''' Not marked Browsable but given a tester editor and converter. Every read calls ToSMTP,
        ''' so the tester works on a copy, and its changes are not stored unless they are passed
        ''' back through FromSMTP.
        ''' </summary>
        <DisplayName("Test odesílání emailů"), Category("Email"), Description(""), CustomEditor(CustomEditors.SMTPTesterEditor), CustomConverter(CustomConverters.SMTPTesterConverter)> Public ReadOnly Property SMTPTester() As SMTP
            Get
                Return ToSMTP()
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Consent settings for marketing. The two prompt settings pass True as the fallback argument,
    ''' while the online-refusal setting passes none.
    ''' </summary>
    <ConfigurableByBranch()>
    Public Class EshopV9Privacy
        Inherits Configuration(Of EshopV9Privacy)

        <Browsable(True), ConfigurableByBranch(), DisplayName("Dotazovat se na marketingový souhlas (při registraci)"), Category("Ochrana soukromí"), Description("")> Public Property GDPRMarketingConsentAskForWithinRegistration() As Boolean
            Get
                Return GetValueBoolean(108110091, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(108110091, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Dotazovat se na marketingový souhlas (při objednávce)"), Category("Ochrana soukromí"), Description("")> Public Property GDPRMarketingConsentAskForWithinOrder() As Boolean
            Get
                Return GetValueBoolean(108110093, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(108110093, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Umožnit odvolání marketingového souhlasu on-line"), Category("Ochrana soukromí"), Description("")> Public Property GDPRMarketingConsentAllowRefuseOnline() As Boolean
            Get
                Return GetValueBoolean(108110092)
            End Get
            Set(value As Boolean)
                SetValueBoolean(108110092, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Stateless helper holding one shared method; unlike the classes around it, it does not
    ''' inherit Configuration.
    ''' </summary>
    Public Class Utils
        ''' <summary>
        ''' Upserts a timestamp. When the table is empty it inserts row ID 1 with the server's
        ''' GETDATE(); otherwise it sets LastChangeDate on every row, because the UPDATE has no
        ''' WHERE. Errors are logged and swallowed, so callers cannot tell whether the stamp was
        ''' written.
        ''' </summary>
        Public Shared Sub RestartEshopConfigurations()
            Try
                Using cmd As New SQLCommand()
                    ' The batch is built by appending to CommandText. The trailing space on each
                    ' fragment keeps keywords from running together when the pieces are joined.
                    cmd.CommandText &= "IF NOT EXISTS (SELECT * from SHOP_Configuration_LastUpdateInfo) "
                    cmd.CommandText &= "BEGIN "
                    cmd.CommandText &= "     INSERT INTO SHOP_Configuration_LastUpdateInfo (ID, LastChangeDate) SELECT 1, GETDATE() "
                    cmd.CommandText &= "END "
                    cmd.CommandText &= "ELSE "
                    cmd.CommandText &= "BEGIN "
                    cmd.CommandText &= "     UPDATE SHOP_Configuration_LastUpdateInfo SET LastChangeDate = GETDATE() "
                    cmd.CommandText &= "End "
                    ' Runs the whole IF/ELSE block as one batch with no result set to read.
                    cmd.ExecuteNonQuery(3)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Sub
    End Class

    <ConfigurableByBranch(), Browsable(True)>
    Public Class SEO
        Inherits Configuration(Of SEO)


    End Class

    ''' <summary>
    ''' Site-behaviour switches. Several of them pass True as the fallback argument to
    ''' GetValueBoolean; the rest pass no fallback.
    ''' </summary>
    <ConfigurableByBranch(), Browsable(True)> Public Class OtherSettings
        Inherits Configuration(Of OtherSettings)

        ''' <summary>
        ''' Works alongside IsRedirect404ToHomeEnabled; nothing in this class stops both 404 options
        ''' from being switched on at the same time.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("* Je stranka 404 přesměrována na stránka nenalezeno"), Category("Other settings"), Description("")> Public Property IsRedirect404ToNotFoundPageEnabled() As Boolean
            Get
                Return GetValueBoolean(8110927, True)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110927, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("* Je aktivní přesměrování adres"), Category("Other settings"), Description("")> Public Property IsRedirectUrlEnabled() As Boolean
            Get
                Return GetValueBoolean(8110726)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110726, value)
            End Set
        End Property

        ''' <summary>
        ''' Has no fallback argument, unlike the not-found-page option above, which passes True.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Je stranka 404 přesměrována na hlavní stránku"), Category("Other settings"), Description("")> Public Property IsRedirect404ToHomeEnabled() As Boolean
            Get
                Return GetValueBoolean(8110756)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110756, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("* Zobrazit odkaz na Sitemap.xml"), Category("Other settings"), Description("")> Public Property IsSitemapLinkDisplayed() As Boolean
            Get
                Return GetValueBoolean(8110752, True)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110752, value)
            End Set
        End Property

        ''' <summary>
        ''' Rebuilt by Configuration(Of BlogSettings).Inherit(Me) on every read. No instance is
        ''' cached in this class, unlike EshopV9Email.SMTP.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("* Nastavení blogu"), Category("Other settings"), Description(""), CustomConverter(CustomConverters.ExpandableClassConverter)> Public ReadOnly Property BlogSettings() As BlogSettings
            Get
                Return Configuration(Of BlogSettings).Inherit(Me)
            End Get
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Zobrazit kategorii s veškerým zbožím skladem na hlavní stránce"), Category("Other settings"), Description("")> Public Property IsAllOnStockGoodsCategoryVisible() As Boolean
            Get
                Return GetValueBoolean(8110813)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110813, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Indexovat produkty pouze skladem"), Category("Other settings"), Description("")> Public Property AreProductsOnlyOnStockIndexable() As Boolean
            Get
                Return GetValueBoolean(8110840)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110840, value)
            End Set
        End Property

        ''' <summary>
        ''' Passes True as the fallback argument, like the sitemap and not-found-page switches.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Indexovat TecDoc katalog (výběr dle vozidla)"), Category("Other settings"), Description("")> Public Property AreTecDocPagesByManufacturerIndexable() As Boolean
            Get
                Return GetValueBoolean(8110915, True)
            End Get
            Set(ByVal value As Boolean)
                SetValueBoolean(8110915, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds the general blog options and three page-level groups, each rebuilt from this instance
    ''' through Inherit on every read.
    ''' </summary>
    <ConfigurableByBranch(), Browsable(True)> Public Class BlogSettings
        Inherits Configuration(Of BlogSettings)


#Region " Settings definition "


        <Browsable(True), ConfigurableByBranch(), DisplayName("Úvodní stránka blogu"), Category("Blog settings"), Description(""), CustomConverter(CustomConverters.ExpandableClassConverter)> Public ReadOnly Property BlogMainPageSettings() As BlogMainPageSettings
            Get
                Return Configuration(Of BlogMainPageSettings).Inherit(Me)
            End Get
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Modul na hlavní stránce eshopu"), Category("Blog settings"), Description(""), CustomConverter(CustomConverters.ExpandableClassConverter)> Public ReadOnly Property BlogHomePageSettings() As BlogHomePageSettings
            Get
                Return Configuration(Of BlogHomePageSettings).Inherit(Me)
            End Get
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Kategorie blogu"), Category("Blog settings"), Description(""), CustomConverter(CustomConverters.ExpandableClassConverter)> Public ReadOnly Property BlogCategorySettings() As BlogCategorySettings
            Get
                Return Configuration(Of BlogCategorySettings).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' The fallback format string matches the one quoted in the Description. The setter stores
        ''' any text without checking that it is a valid date format.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Formát data"), Category("Blog settings"), Description("Default: dd. MM. yyyy")> Public Property PostDateFormat() As String
            Get
                Return GetValueString(8110763, "dd. MM. yyyy")
            End Get
            Set(value As String)
                SetValueString(8110763, value)
            End Set
        End Property

        ''' <summary>
        ''' Passes True as the fallback argument, so the read-more link is nofollow unless a stored
        ''' value says otherwise.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Nastavit odkaz čti více u článku jako nofollow"), Category("Blog settings"), Description("")> Public Property IsSetNoFollowOnLinkReadMore() As Boolean
            Get
                Return GetValueBoolean(8110975, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110975, value)
            End Set
        End Property

#End Region


    End Class


    ''' <summary>
    ''' Settings for the blog main page. It has the same three property names as the home-page and
    ''' category groups, but uses its own keys (8110764, 8110766, 8110914), so each page is
    ''' configured independently.
    ''' </summary>
    <Browsable(True), ConfigurableByBranch()> Public Class BlogMainPageSettings
        Inherits Configuration(Of BlogMainPageSettings)

#Region " Settings definition "

        <Browsable(True), ConfigurableByBranch(), DisplayName("Počet článků na stránce"), Category("Blog mainpage settings"), Description("")> Public Property PostsPerPage() As Integer
            Get
                ' Passes 5 as the fallback. No lower bound is enforced here, so zero or a negative
                ' number is stored as given.
                Return GetValueInteger(8110764, 5)
            End Get
            Set(value As Integer)
                SetValueInteger(8110764, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Styl zobrazení článků"), Category("Blog mainpage settings"), Description(""), CustomConverter(CustomConverters.EnumDescConverter)> Public Property Style() As BlogCategory.ViewModes
            Get
                ' CType does not check that the stored integer names a defined ViewModes member,
                ' so an out-of-range number passes through as a raw enum value. 3 is the fallback
                ' argument.
                Return CType(GetValueInteger(8110766, 3), BlogCategory.ViewModes)
            End Get
            Set(value As BlogCategory.ViewModes)
                ' Stored as the enum's integer value, so renumbering ViewModes changes the meaning
                ' of values already saved.
                SetValueInteger(8110766, CInt(value))
            End Set
        End Property

        ''' <summary>
        ''' Word count for the excerpt, as the DisplayName says; 25 is passed as the fallback.
        ''' </summary>
        <Browsable(True), ConfigurableByBranch(), DisplayName("Počet slov v perexu"), Category("Blog mainpage settings"), Description("")> Public Property Excerpt() As Integer
            Get
                Return GetValueInteger(8110914, 25)
            End Get
            Set(value As Integer)
                SetValueInteger(8110914, value)
            End Set
        End Property

#End Region

    End Class


    ''' <summary>
    ''' Parallels BlogMainPageSettings for the blog module on the shop's home page, using keys
    ''' 8110894 to 8110896.
    ''' </summary>
    <Browsable(True), ConfigurableByBranch()> Public Class BlogHomePageSettings
        Inherits Configuration(Of BlogHomePageSettings)

#Region " Settings definition "

        <Browsable(True), ConfigurableByBranch(), DisplayName("Počet článků na stránce"), Category("Blog HomePage settings"), Description("")> Public Property PostsPerPage() As Integer
            Get
                Return GetValueInteger(8110894, 5)
            End Get
            Set(value As Integer)
                SetValueInteger(8110894, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Styl zobrazení článků"), Category("Blog HomePage settings"), Description(""), CustomConverter(CustomConverters.EnumDescConverter)> Public Property Style() As BlogCategory.ViewModes
            Get
                ' Same unchecked integer-to-enum cast and fallback of 3 as the main-page Style,
                ' but under this group's own key.
                Return CType(GetValueInteger(8110895, 3), BlogCategory.ViewModes)
            End Get
            Set(value As BlogCategory.ViewModes)
                SetValueInteger(8110895, CInt(value))
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Počet slov v perexu"), Category("Blog HomePage settings"), Description("")> Public Property Excerpt() As Integer
            Get
                Return GetValueInteger(8110896, 25)
            End Get
            Set(value As Integer)
                SetValueInteger(8110896, value)
            End Set
        End Property

#End Region

    End Class


    ''' <summary>
    ''' Parallels the other two page groups for blog category pages, using keys 8110765, 8110767 and
    ''' 8110913.
    ''' </summary>
    <Browsable(True), ConfigurableByBranch()> Public Class BlogCategorySettings
        Inherits Configuration(Of BlogCategorySettings)

#Region " Settings definition "

        <Browsable(True), ConfigurableByBranch(), DisplayName("Počet článků na stránce"), Category("Blog Category settings"), Description("")> Public Property PostsPerPage() As Integer
            Get
                Return GetValueInteger(8110765, 5)
            End Get
            Set(value As Integer)
                SetValueInteger(8110765, value)
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Styl zobrazení článků"), Category("Blog Category settings"), Description(""), CustomConverter(CustomConverters.EnumDescConverter)> Public Property Style() As BlogCategory.ViewModes
            Get
                ' Cast the same way as the other Style properties; its key 8110767 sits next to
                ' the main-page key 8110766, and the two must not be swapped.
                Return CType(GetValueInteger(8110767, 3), BlogCategory.ViewModes)
            End Get
            Set(value As BlogCategory.ViewModes)
                SetValueInteger(8110767, CInt(value))
            End Set
        End Property

        <Browsable(True), ConfigurableByBranch(), DisplayName("Počet slov v perexu"), Category("Blog Category settings"), Description("")> Public Property Excerpt() As Integer
            Get
                ' Passes 25 as the fallback, matching the other two groups, but it is stored
                ' separately, so changing one group's excerpt length leaves the others alone.
                Return GetValueInteger(8110913, 25)
            End Get
            Set(value As Integer)
                SetValueInteger(8110913, value)
            End Set
        End Property

#End Region

    End Class


End Namespace
