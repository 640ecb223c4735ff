' Defines the currency settings tree. AllConfiguration stores nothing itself; it groups nested
' sections that are each obtained through Configuration(Of T).Inherit with the parent passed in.
' Currency and ExchangeRate hold scalar values under integer setting codes, and their getters
' substitute defaults when a value is missing or out of range. ExchangeRate nests
' AlternativeExchangeRates in the same way. Currency.RateDivide and ExchangeRate.RateDivide use
' the same settings code.
Imports System.ComponentModel
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Configuration
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Currencies
    ''' <summary>
    ''' Root section that holds no values of its own. ExpandableClassConverter lets the property
    ''' grid show each nested section as an expandable node.
    ''' </summary>
    Public Class AllConfiguration
        Inherits Configuration(Of AllConfiguration)

        <Browsable(True)>
        <DisplayName("Nastavení měny")>
        <Category("")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Currency As Currency
            Get
                ' Every getter in this class delegates to Inherit with the current instance, so
                ' each section is derived from this object rather than kept in a field.
                Return Configuration(Of Currency).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Kurzy měn")>
        <Category("")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ExchangeRate As ExchangeRate
            Get
                Return Configuration(Of ExchangeRate).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Zaokrouhlování")>
        <Category("")>
        <Description("")>
        Public ReadOnly Property RoundingOptions As [Global].Localization.Rounding
            Get
                Return Configuration(Of [Global].Localization.Rounding).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Nastavení produktů")>
        <Category("Nastavení měny, specifické pro produkty")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ProductSpecific As [Global].Products.Currencies
            Get
                Return Configuration(Of [Global].Products.Currencies).Inherit(Me)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Holds the base system currency and the rate-inversion flag.
    ''' </summary>
    Public Class Currency
        Inherits Configuration(Of Currency)

        <Browsable(True)>
        <DisplayName("Základní měna systému")>
        <Category("")>
        <Description("POZOR: Základní menu systému již za provozou nelze měnit. Taková změna by vedla k nekonzistenci již pořízených dat v systému.")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property SystemCurrrency As ElvaLia.Culture.Currencies
            Get
                ' The currency is stored as an integer; if no value is stored, the getter returns
                ' _notset.
                Return GetValueInteger(SettingsCodes.CurrencyDefault, ElvaLia.Culture.Currencies._notset)
            End Get
            Set(value As ElvaLia.Culture.Currencies)
                SetValueInteger(SettingsCodes.CurrencyDefault, value)
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property SystemCurrrencyDynamicLoad As ElvaLia.Culture.Currencies
            Get
                ' Unlike SystemCurrrency, this reads through LoadValueSpecific with a literal key.
                ' It converts the result's Value to text and then to Int32 before the enum
                ' conversion. Browsable(False) keeps it out of the property grid.
                Return LoadValueSpecific(8, ElvaLia.Culture.Currencies._notset).Value.ToString.ToInt32
            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Převádět kurz na koeficient")>
        <Category("")>
        <Description("Převádět kurz na koeficient (1 / Kurz)")>
        Public Property RateDivide As Boolean
            Get
                ' This property reads and writes SettingsCodes.RateDivide, the same code used by
                ' ExchangeRate.RateDivide.
                Return GetValueBoolean(SettingsCodes.RateDivide, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.RateDivide, value)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Controls how exchange rates are chosen: the rate period, dynamic rate mode and type, rate
    ''' inversion, and the source of the rate list.
    ''' </summary>
    Public Class ExchangeRate
        Inherits Configuration(Of ExchangeRate)
        <Browsable(True)>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Období pro stanovení kurzu")>
        <Category("")>
        <Description("")>
        Property ObdobiKurzu() As Perioda
            Get
                Dim iResult As Integer = GetValueInteger(SettingsCodes.ObdobiKurzu, Perioda.Mesic)
                ' Any stored value of 0 or below falls back to Mesic. For example, a stored 0
                ' gives Mesic, while a stored 3 is cast to Perioda as is.
                Return If(iResult > 0, CType(iResult, Perioda), Perioda.Mesic)
            End Get
            Set(ByVal e As Perioda)
                SetValueInteger(SettingsCodes.ObdobiKurzu, e)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Dynamický kurz měny")>
        <Category("")>
        <Description("")>
        Public Property DynamicRate As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.DynamicRate, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.DynamicRate, value)
            End Set
        End Property

        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Dynamický kurz měny (typ)")>
        <Category("")>
        <Description("")>
        Property DynamicRateType() As ExRates.ExchangeRatePeriodSelection
            Get
                Dim iResult As Integer = GetValueInteger(SettingsCodes.DynamicRateType, ExRates.ExchangeRatePeriodSelection.Base)
                ' Unlike ObdobiKurzu, only exactly 0 falls back to Base. A stored -1 is cast
                ' directly to the enum.
                Return If(iResult = 0, ExRates.ExchangeRatePeriodSelection.Base, CType(iResult, ExRates.ExchangeRatePeriodSelection))
            End Get
            Set(ByVal e As ExRates.ExchangeRatePeriodSelection)
                SetValueInteger(SettingsCodes.DynamicRateType, e)
            End Set
        End Property

        <DisplayName("Reverze kurzu")>
        <Category("")>
        <Description("Převádět kurz na koeficient (1 / Kurz)")>
        Public Property RateDivide As Boolean
            Get
                ' This shares SettingsCodes.RateDivide with Currency.RateDivide. Because it has no
                ' Browsable attribute, its visibility depends on the grid's default.
                Return GetValueBoolean(SettingsCodes.RateDivide, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.RateDivide, value)
            End Set
        End Property

        <Browsable(True)>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Zdroj kurzovního lístku")>
        <Category("")>
        <Description("")>
        Property BankovniUstav() As ExRates.ExchangeRateSources
            Get
                ' The key is a numeric literal rather than a SettingsCodes member. When nothing is
                ' stored, the source defaults to CNB.
                Return CType(GetValueInteger(199001202, ExRates.ExchangeRateSources.CNB), ExRates.ExchangeRateSources)
            End Get
            Set(ByVal e As ExRates.ExchangeRateSources)
                SetValueInteger(199001202, e)
            End Set
        End Property

        <Browsable(True)>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Alternativní kurzovní lístky")>
        <Category("")>
        <Description("")>
        Public ReadOnly Property AlternativeExchangeRates As AlternativeExchangeRates
            Get
                ' The alternative rate lists are derived from this ExchangeRate instance through
                ' Inherit.
                Return Configuration(Of AlternativeExchangeRates).Inherit(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Declares no settings of its own; it serves only as the section type returned by
    ''' ExchangeRate.AlternativeExchangeRates.
    ''' </summary>
    Public Class AlternativeExchangeRates
        Inherits Configuration(Of AlternativeExchangeRates)

    End Class
End Namespace
