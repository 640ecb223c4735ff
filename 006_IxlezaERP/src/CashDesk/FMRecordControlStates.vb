Namespace CashDesk
''' <summary>
''' OK is 0, so an unset field reads as OK.
''' </summary>
Public Enum FMRecordControlStates
    OK = 0 'v pořádku
    OK_PrintDateNotAvailable = 1 'v pořádku datum tisku (print_date) není znám
    DocumentWritedToday_FMWritedOtherwise = 2
    FMWritedToday_DocumentWritedOtherwise = 3
    FMNotPrinted = 4
    DocumentForSimpleInvoice = 5 'doklady které nepotřebují záznam na FM (např. při vystavení jednovato faktury)
End Enum
End Namespace
