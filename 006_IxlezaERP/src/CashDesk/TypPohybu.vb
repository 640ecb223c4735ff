Imports System.ComponentModel

Namespace CashDesk
''' <summary>
''' _NA is -1; an unset field holds 0, which no name carries.
''' </summary>
Public Enum MovementTypeDetailed
    _NA = -1
    Income = 1 'příjmový pokladní doklad
    Outcome = 2 'výdajový pokladní doklad
    TransferUnsigned = 3
    TransferSignedIncome = 4
    TransferSignedOutcome = 5
    CheckUnsigned = 6 'nepodepsaná kontrola
    CheckSigned = 7 'podepsaná kontrola
    InitialValue = 8 'počáteční hodnotota
End Enum

''' <summary>
''' Browsable(False) hides a value from property grids and similar editors. Only the two document
''' kinds stay visible there.
''' </summary>
Public Enum TypPohybu
    <Browsable(False)>
    <Description("(není nastaveno)")>
    _NA = -1

    <Description("Příjmový pokladní doklad")>
    Prijmovydoklad = 1 'příjmový pokladní doklad
    <Description("Výdajový pokladní doklad")>
    Vydajovydoklad = 2 'výdajový pokladní doklad
    <Browsable(False)>
    Prevod_OLD = 3
    <Browsable(False)>
    Prevod = 4
    <Browsable(False)>
    Kontrola = 6 'nepodepsaná kontrola
    <Browsable(False)>
    PocatecniStav = 9 'počáteční hodnotota
End Enum

End Namespace
