' Choices for printing a bank account: TisknoutUcet (1) or TisknoutIBAN (2).
Namespace Banking
    Public Enum BankAccountPrintingOptions
        TisknoutUcet = 1
        TisknoutIBAN = 2
    End Enum
End Namespace
