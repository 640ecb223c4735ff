Namespace Printing
    ''' <summary>
    ''' Vyčet typů SQL dotazu
    ''' </summary>
    Public Enum QryType
        Cislo = 1
        ''' <summary>
        ''' Text is 2 and Datum 3 implicitly, following Cislo = 1.
        ''' </summary>
        Text
        Datum
        Vychozi = 9
        Testovaci = -99
    End Enum

End Namespace
