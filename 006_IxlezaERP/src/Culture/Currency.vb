' Exposes the configured system currency: ID returns its enum value from configuration, and the
' Info properties hand currency lookups to the library Currency. The parameterless Info and
' InfoWithDynamicLoad differ only in the configuration key they read the currency from.
Imports Ixleza.ElvaLia.Culture

Namespace Culture
Public Class Currency

    Inherits ElvaLia.Culture.Currency


    Public Shared Shadows ReadOnly Property ID As Currencies
        Get
            Return ERP.Config.Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency
        End Get
    End Property
    Public Shared Shadows ReadOnly Property Info As CurrencyInfo
        Get
            Return ElvaLia.Culture.Currency.Info(Config.Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency)
        End Get
    End Property
    Public Shared Shadows ReadOnly Property Info(ByVal IDCurrency As Currencies) As CurrencyInfo
        Get
            Return ElvaLia.Culture.Currency.Info(IDCurrency)
        End Get
    End Property
    Public Shared ReadOnly Property InfoWithDynamicLoad As CurrencyInfo
        Get
            Return ElvaLia.Culture.Currency.Info(Config.Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrencyDynamicLoad)
        End Get
    End Property
End Class
End Namespace
