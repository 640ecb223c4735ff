' Holds VAT settings: the regional model, how VAT is computed in foreign currency, the source the
' VAT computation uses, how rounding is treated in the VAT overview, and the rates text.
' Enum-typed properties persist their values as integers through the keyed integer accessors, and
' the flags go through the boolean accessors. VATRates alone is a plain auto-property.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Config

Namespace Config.Global.Accounting

    ''' <summary>
    ''' Účetnictví
    ''' </summary>
    <ConfigurableByBranch>
    Public Class VAT
        Inherits Configuration(Of VAT)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Modely
        ''' </summary>
        ''' <returns></returns>
        <Browsable(True)>
        <ConfigurableByBranch>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Regionální model V2")>
        <Category("")>
        <Description("Nastavení způsobu výpočtů (položky, doklady, DPH...) a hodnot (DPH sazby...) poplatné dané zemi")>
        Public Property CountryModelV2 As Ixleza.ElvaLia.Culture.CountryModels
            Get
                ' The stored integer, or -1 when nothing is stored, is converted to CountryModels
                ' without checking that a member has that value. The setter stores the enum's
                ' integer value.
                Return GetValueInteger(SettingsCodes.CountryModelV2, -1)
            End Get
            Set(value As Ixleza.ElvaLia.Culture.CountryModels)
                SetValueInteger(SettingsCodes.CountryModelV2, value)
            End Set
        End Property

        ''' <summary>
        ''' The brackets in [ReadOnly] escape the Visual Basic keyword so the ReadOnlyAttribute can
        ''' be applied. False leaves the property editable.
        ''' </summary>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Výpočet DPH v cizí měně")>
        <Category("")>
        <Description("Způsob výpočtu DPH v cizí měně")>
        <[ReadOnly](False)>
        Public Property VATCalculationForeign As Ixleza.ElvaLia.Documents.ForeignVATCalculationTypes
            Get
                ' Reads as the enum value 0 when nothing is stored.
                Return GetValueInteger(SettingsCodes.VATCalculationForeign, 0)
            End Get
            Set(value As Ixleza.ElvaLia.Documents.ForeignVATCalculationTypes)
                SetValueInteger(SettingsCodes.VATCalculationForeign, value)
            End Set
        End Property


        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Zdroj pro výpočet DPH")>
        <Category("")>
        <Description("")>
        <[ReadOnly](False)>
        Public Property VATSource As Ixleza.ElvaLia.Documents.VATSources
            Get
                ' Same integer storage as VATCalculationForeign, with 0 as the default.
                Return GetValueInteger(SettingsCodes.VATSource, 0)
            End Get
            Set(value As Ixleza.ElvaLia.Documents.VATSources)
                SetValueInteger(SettingsCodes.VATSource, value)
            End Set
        End Property


        ''' <summary>
        ''' The two rounding flags are independent booleans with False as the default, and nothing
        ''' here stops both being on at once.
        ''' </summary>
        <DisplayName("Sloučit zaokrouhlení v rozpisu DPH s běžnými položkami")>
        <Category("")>
        <Description("")>
        <[ReadOnly](False)>
        Public Property MergeRoundingItemsAndRegularItemsInVATOverview As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.MergeRoundingItemsAndRegularItemsInVATOverview, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.MergeRoundingItemsAndRegularItemsInVATOverview, value)
            End Set
        End Property

        <DisplayName("Zaokrouhlení rozdělit dle DPH sazeb")>
        <Category("")>
        <Description("")>
        <[ReadOnly](False)>
        Public Property SplitRoundingByVATRates As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.SplitRoundingByVATRates, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.SplitRoundingByVATRates, value)
            End Set
        End Property


        ''' <summary>
        ''' Unlike the other members, this value lives in an auto-property field initialised to an
        ''' empty string, so it is not read from or written to the keyed store here. The attributes
        ''' attach VATRatesConverter and VATRatesEditor to it.
        ''' </summary>
        <DisplayName("Sazby DPH")>
        <Category("")>
        <Description("Nastavení sazeb DPH v různých zemích")>
        <CustomConverter(CustomConverters.VATRatesConverter)>
        <CustomEditor(CustomEditors.VATRatesEditor)>
        Public Property VATRates As String = ""

    End Class

End Namespace
