Namespace Partners.Suppliers.EDI
    ''' <summary>
    ''' Sekce konfiguračního profilu
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum E_ConfigSection
        ''' <summary>
        ''' _NA is -1, and sections are numbered from 1.
        ''' </summary>
        _NA = -1
        COMMON = 1
        ADDRESS = 2
        STOCK = 3
    End Enum
End Namespace
