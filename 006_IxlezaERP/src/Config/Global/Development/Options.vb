Imports System.ComponentModel
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Configuration
Imports Ixleza.ElvaLia.Localization

Namespace Config.Global.Development
    ''' <summary>
    ''' Developer switches, test-mode e-mail redirection and backward-compatibility flags.
    ''' </summary>
    Public Class Options
        Inherits Configuration(Of Options)

        ''' <summary>
        ''' The property shown under the test-settings display name returns a Prices.All section
        ''' through Inherit(Me) on each read, the same pattern as Compatibility below.
        ''' </summary>
        <DisplayName("Testovací nastavení")>
        <Category("")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Currencies As Prices.All
            Get
                Return Configuration(Of Prices.All).Inherit(Me)
            End Get
        End Property

        <DisplayName("Logování chyb")>
        <Category("Nastavení pro vývojáře")>
        <Description("")>
        Public Property ErrorLogEnabled() As Boolean
            Get
                ' Unset reads as off.
                Return GetValueBoolean(50200001, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(50200001, value)
            End Set
        End Property

        <DisplayName("Logování kontrolleru EDIv2")>
        <Category("Nastavení pro vývojáře")>
        <Description("")>
        Public Property EDIv2ControllerLogEnabled() As Boolean
            Get
                ' This flag and EDIv2ErrorLogFolder use keys outside the 502000xx range of the
                ' other developer switches. The flag reads as off when unset.
                Return GetValueBoolean(4645323616, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(4645323616, value)
            End Set
        End Property

        ''' <summary>
        ''' The default path is recomputed on each read, so it follows Application.Directory until a
        ''' folder is stored under 4645321646.
        ''' </summary>
        <DisplayName("EDIv2: Cesta pro logování")>
        <Category("Nastavení pro vývojáře")>
        <Description("")>
        Public Property EDIv2ErrorLogFolder() As String
            Get
                ' When unset, the folder is EDIv2Log under the application directory, joined with
                ' a backslash.
                Return GetValueString(4645321646, Application.Directory & "\EDIv2Log")
            End Get
            Set(value As String)
                SetValueString(4645321646, value)
            End Set
        End Property

        ''' <summary>
        ''' Paired with DebugModePresetEmailAddress below, which holds the address this flag refers
        ''' to.
        ''' </summary>
        <DisplayName("E-mail - Odesílat všechny e-maily pouze na přednastavený e-mail.")>
        <Category("Testovací režim")>
        <Description("")>
        Public Property DebugModeAllEmailsSendToPresetEmailAddress() As Boolean
            Get
                ' Unset reads as off, so redirection stays inactive until it is switched on
                ' explicitly.
                Return GetValueBoolean(50200101, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(50200101, value)
            End Set
        End Property

        ''' <summary>
        ''' Nothing in this class checks that the address is non-empty while the flag above is on.
        ''' Code acting on the flag has to check both values.
        ''' </summary>
        <DisplayName("E-mail - Přednastavený e-mail.")>
        <Category("Testovací režim")>
        <Description("")>
        Public Property DebugModePresetEmailAddress() As String
            Get
                ' An unset address reads as an empty string.
                Return GetValueString(50200102, "")
            End Get
            Set(value As String)
                SetValueString(50200102, value)
            End Set
        End Property

        Private Sub Options_ConfigurationLoaded() Handles MyBase.ConfigurationLoaded

        End Sub

        Private Sub Options_ConfigurationSaved() Handles MyBase.ConfigurationSaved

        End Sub

        ''' <summary>
        ''' The compatibility switches live in a child section fetched through Inherit(Me) on each
        ''' read rather than under this class's own keys.
        ''' </summary>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Compatibility As BackwardCompatibility
            Get
                Return Configuration(Of BackwardCompatibility).Inherit(Me)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Compatibility switches. EnableIDsLessPrices, EnableUnicodeQueries and
    ''' EnableOEWithManufacturers read as on when unset. WritePrefferedPaymentToOrder reads as off.
    ''' </summary>
    Public Class BackwardCompatibility
        Inherits Configuration(Of BackwardCompatibility)

        ''' <summary>
        ''' The three enable flags use consecutive keys 10099005501 to 10099005503 and default to
        ''' True. A branch with nothing stored therefore runs with them on and must store False to
        ''' turn one off.
        ''' </summary>
        <DisplayName("Ceny - pracovat se složeným primárním klíčem")>
        <Category("Výpočet cen")>
        <Description("Lze zapnout od verze 9.2018.068")>
        Public Property EnableIDsLessPrices As Boolean
            Get
                Return GetValueBoolean(10099005501, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(10099005501, value)
            End Set
        End Property

        <DisplayName("Zapnout převod do UNICODE")>
        <Category("Lokalizace")>
        <Description("Lze zapnout od verze 9.2018.85")>
        Public Property EnableUnicodeQueries As Boolean
            Get
                Return GetValueBoolean(10099005502, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(10099005502, value)
            End Set
        End Property

        ''' <summary>
        ''' Per the description, turning this on shows OE numbers with the manufacturer, e.g.
        ''' '8D0615405S (AUDI)'. It also uses other database tables, so switching it changes which
        ''' data is read.
        ''' </summary>
        <DisplayName("Zapnout systém OE čísel i s vozidly")>
        <Category("OE čísla")>
        <Description("V novějším systému už nebude OE číslo zobrazeno jen jako např. '8D0615405S', ale '8D0615405S (AUDI)'. Pozor, využívají se jiné tabulky v DB. ")>
        Public Property EnableOEWithManufacturers As Boolean
            Get
                Return GetValueBoolean(10099005503, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(10099005503, value)
            End Set
        End Property

        <DisplayName("Objednávky - zapisovat do objednávky způsob platby")>
        <Category("Objednávky")>
        <Description("Lze zapnout od verze 9.2018.068")>
        Public Property WritePrefferedPaymentToOrder As Boolean
            Get
                ' Key 110110 lies outside the 100990055xx run of the other switches, so a new
                ' compatibility key must avoid both.
                Return GetValueBoolean(110110, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(110110, value)
            End Set
        End Property

    End Class
End Namespace
