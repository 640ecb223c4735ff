' Lists the values that can be filled in automatically in order notes, each with a Czech caption
' in its Description attribute.
Imports System.ComponentModel

Namespace Partners.Suppliers.Data

    ''' <summary>
    ''' Definice typu automatických poznámek objednávek.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AutoNoteTypes
        ''' <summary>
        ''' Numbering starts at 1, so 0 is not a member; the rest count up implicitly to OrderNo =
        ''' 10.
        ''' </summary>
        <Description("Jméno zákazníka (zkratka)")> ShortCustomerName = 1
        <Description("Název dopravy")> TransportName
        <Description("Celková váha")> Weight
        <Description("Jméno zákazníka")> CustomerName
        <Description("Ulice")> Street
        <Description("Město")> City
        <Description("PSČ")> ZIPCode
        <Description("Kód země")> CountryCode
        <Description("Aplikační klíč")> ApplicationKey
        <Description("Číslo objednávky")> OrderNo
    End Enum


End Namespace
