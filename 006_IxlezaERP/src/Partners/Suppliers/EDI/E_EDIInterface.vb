' Defines the EDI interface kinds and the EDI usage areas. Each interface kind carries an EDIInfo
' attribute with a caption and five Boolean arguments, and each usage area has a Czech caption.
Imports System.ComponentModel

Namespace Partners.Suppliers.EDI

    ''' <summary>
    ''' Typy EDI rozhrani
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum E_EDIInterface
        ''' <summary>
        ''' DISABLED passes False for all five EDIInfo flags, while IXLEZA_EDI passes True for the
        ''' first three.
        ''' </summary>
        <EDIInfo("Neaktivní", False, False, False, False, False)>
        DISABLED = -1
        <EDIInfo("Ixleza EDI", True, True, True, False, False)>
        IXLEZA_EDI = 1000
    End Enum

    ''' <summary>
    ''' Zdroje EDI rozhrani
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum E_EDIUsage
        <Description("Bez rozlišení")>
        ALL = -1
        <Description("Objednávky")>
        ORDERS = 1
        <Description("Online stavy")>
        ONLINE = 2
        <Description("Stahování dokladů")>
        DOWNLOAD = 3
    End Enum
End Namespace
