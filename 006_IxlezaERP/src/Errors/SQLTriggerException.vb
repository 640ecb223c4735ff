Imports Ixleza.ERP.Culture.Translation

Namespace Errors
    ''' <summary>
    ''' Vyvoláno při chybě na SQL úrovni 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SQLTriggerException
        Inherits Exception

    ''' <summary>
    ''' The message is the translated text, then a CRLF, "Info:", another CRLF and AdditionalInfo,
    ''' for example "Pro vyskladnění není dostatečná zásoba.\r\nInfo:\r\n" when the info is empty.
    ''' </summary>
    Public Sub New(ErrText As String, AdditionalInfo As String)
        ' ErrText must not be Nothing, since SQLErrToText calls Contains on it. A Nothing
        ' AdditionalInfo concatenates as an empty string.
        MyBase.New(SQLErrToText(ErrText) & vbCrLf & "Info:" & vbCrLf & AdditionalInfo)
    End Sub

    ''' <summary>
    ''' Codes are matched as substrings, and the first match wins.
    ''' </summary>
    Protected Shared Function SQLErrToText(err As String) As String
        ' The trailing "##" keeps codes from matching one another by prefix, so "##TR_002##" is
        ' not found in an error containing "##TR_0022##" or "##TR_2002##". Each Czech text is
        ' passed to Translator.TranslateObject and its result is returned, so editing a text here
        ' also changes what the translator is given.
        If (err.Contains("##TR_100##")) Then Return Translator.TranslateObject("Nelze odstranit položku (DOKLADY_Polozky) protože je již aplikován výdej dle FIFO.")
        If (err.Contains("##TR_010##")) Then Return Translator.TranslateObject("Nelze provést změnu stavu přijetí na sklad (na nenaskladněno (DOKLADY_Polozky.PrijmutoNaSklad)) protože je již aplikován výdej dle FIFO.")
        If (err.Contains("##TR_001##")) Then Return Translator.TranslateObject("Nelze provést zápis položky na sklad (DOKLADY_Polozky.ID_SkladKarta) protože není nastavena skladová karta.")
        If (err.Contains("##TR_002##")) Then Return Translator.TranslateObject("Nelze provést zápis položky na sklad (DOKLADY_Polozky.ID_Produkt) protože není nastavena karta produktu.")
        If (err.Contains("##TR_004##")) Then Return Translator.TranslateObject("Nelze provést zápis položky na sklad protože není nastavena vazab na příjemku.")
        If (err.Contains("##TR_011##")) Then Return Translator.TranslateObject("Nelze provést změnu (skladové karty) (DOKLADY_Polozky.ID_SkladKarta) protože je již aplikován výdej dle FIFO.")
        If (err.Contains("##TR_012##")) Then Return Translator.TranslateObject("Nelze provést změnu (karta produktu) (DOKLADY_Polozky.ID_Produkt) protože je již aplikován výdej dle FIFO.")
        If (err.Contains("##TR_014##")) Then Return Translator.TranslateObject("Nelze provést změnu druhu pohybu (DOKLADY_Polozky.ID_DruhPohybu) protože je již aplikován výdej dle FIFO.")
        If (err.Contains("##TR_015##")) Then Return Translator.TranslateObject("elze provést změnu vazby na příjemku/výdejku (DOKLADY_Polozky.ID_Prijemka) protože je již položka zapsána na sklad a je aplikován výdej dle FIFO.")
        If (err.Contains("##TR_021##")) Then Return Translator.TranslateObject("Množství u položky příjmu nelze změnit na 0.")
        If (err.Contains("##TR_0022##")) Then Return Translator.TranslateObject("Nelze provést změnu množství na požadovanou hodnotu, protože je již aplikován výdej dle FIFO v množství větším, než je nová hodnota.")
        ' This gives the same text as TR_002 above, and TRD_001 gives the same text as TR_100, so
        ' two trigger codes can surface as one message.
        If (err.Contains("##TR_2002##")) Then Return Translator.TranslateObject("Nelze provést zápis položky na sklad (DOKLADY_Polozky.ID_Produkt) protože není nastavena karta produktu.")
        If (err.Contains("##TR_2004##")) Then Return Translator.TranslateObject("Nelze provést zápis položky na sklad protože není nastavena vazba na výdejku.")
        ' If an error carries several codes, line order decides the message: one containing both
        ' "##TR_2001##" and "##TR_100##" gets the TR_100 text.
        If (err.Contains("##TR_2001##")) Then Return Translator.TranslateObject("Pro vyskladnění není dostatečná zásoba.")
        If (err.Contains("##TRD_001##")) Then Return Translator.TranslateObject("Nelze odstranit položku (DOKLADY_Polozky) protože je již aplikován výdej dle FIFO.")

        ' Only errors matching none of the TR codes reach the accounting-period checks, so a TR
        ' code wins over an ACCTR code in the same error.
        Return SQLACCErrToText(err)
    End Function

    ''' <summary>
    ''' These codes cover inserting, editing and deleting records in a locked accounting period.
    ''' </summary>
    Private Shared Function SQLACCErrToText(err As String) As String
        ' A TR check above cannot catch this code, because "##TR_100##" is not a substring of
        ' "##ACCTR_100##": the character before "TR_" is "C", not "#".
        If (err.Contains("##ACCTR_100##")) Then Return Translator.TranslateObject("Pokoušíte se o vložení záznamu do uzamčeného období.")
        If (err.Contains("##ACCTR_101##")) Then Return Translator.TranslateObject("Pokoušíte se o úpravu záznamu v uzamčeném období.")
        If (err.Contains("##ACCTR_102##")) Then Return Translator.TranslateObject("Pokoušíte se o odstranění záznamu v uzamčeném období.")

        ' Any unmatched code ends up with this fixed, untranslated text.
        Return "Other DB LEVEL error."
    End Function

End Class

End Namespace
