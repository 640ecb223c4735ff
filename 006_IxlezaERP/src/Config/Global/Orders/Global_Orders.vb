Imports System.ComponentModel

#Region "Docstrings"
''' <summary>
''' Globální konstanty pro nastavení chování modulu Objednávky.
''' </summary>
#End Region
Namespace Config.Global.Orders
#Region "OrderClosingTypes"
    ''' <summary>
    ''' Zjednodušený seznam jazykových řetězců pro funkci [Automatické uzavření objednávky].
    ''' </summary>
    Public Enum OrderClosingTypes
        ''' <summary>
        ''' Základní (pouze manuální uzavření dokladu)
        ''' </summary>
        <Description("Base (orders closed manually by user)")>
        _Base = 0

        ''' <summary>
        ''' Rozšířené (auto-uzavíraní i na úrovni položek)
        ''' </summary>
        <Description("Extended (automatic system with auto close per items after goods in stock)")>
        _ExtendedAutomatic = 1
    End Enum
#End Region

#Region "AutoCloseOrderOptions"
    ''' <summary>
    ''' Zjednodušený seznam jazykových řetězců pro funkci [Rozsah porovnávání].
    ''' </summary>
    Public Enum AutoCloseOrderOptions
        ''' <summary>
        ''' Všechny pobočky
        ''' </summary>
        <Description("Compare delivery to orders of all branches")>
        AllBranch = 0

        ''' <summary>
        ''' Pouze stejná pobočka
        ''' </summary>
        <Description("Compare delivery to orders only on same branch")>
        SameBranch = 1
    End Enum
#End Region
End Namespace
