' Declares an abstract bank-account record that only holds mutable auto-properties with defaults;
' derived types must call the constructor, which fixes ID and Valid.
Namespace Banking
Public MustInherit Class BankAccount

    ''' <summary>
    ''' Assigns the backing fields directly; initializers run first, so these arguments replace the
    ''' defaults -1 and False.
    ''' </summary>
    Sub New(ID As Integer, Valid As Boolean)
        _Valid = Valid
        _ID = ID
    End Sub

    Property ID As Integer = -1

    Property NazevBanky As String = ""

    Property KodBanky As String = ""

    Property IDMena As Integer = -1
    Property Mena As String = ""

    Property Ucet_Predcisli As String = ""
    Property Ucet_Cislo As String = ""
    Property Ucet_Kompletni As String = ""
    Property VolbyTisku As BankAccountPrintingOptions = BankAccountPrintingOptions.TisknoutUcet
    Property num_Swift As String = ""

    Property num_IBAN As String = ""
    Property num_BLZ As String = ""
    Property JePlatny As Boolean = False
    Property JeHlavni As Boolean = False
    Property Popis As String = ""
    Property SystemoveCisloUctu As String = ""
    Property CisloUctuProTisk As String = ""
    Property Valid As Boolean = False
    Property MajitelUctu As String = ""

End Class
End Namespace
