''' <summary>
''' Carries one bank account's details: prefix, number, IBAN, SWIFT, a foreign-account flag that
''' defaults to False, a note, and the BankInformation of the bank that holds it.
''' </summary>
Public Class BankAccountInformation
    Public Property AccountNumberPrefix As String
    Public Property AccountNumber As String
    Public Property IBAN As String
    Public Property SWIFT As String
    Public Property IsForeign As Boolean = False
    Public Property Note As String
    Public Property BankInformation As BankInformation

    Public Sub New()
        Me.BankInformation = Me.BankInformation
    End Sub

    ''' <summary>
    ''' Copies each argument into the property of the same name, with no checks or formatting.
    ''' </summary>
    Public Sub New(accountNumberPrefix As String, accountNumber As String, iban As String, swift As String, isForeign As Boolean, note As String, bankInformation As BankInformation)
        Me.AccountNumberPrefix = accountNumberPrefix
        Me.AccountNumber = accountNumber
        Me.IBAN = iban
        Me.SWIFT = swift
        Me.IsForeign = isForeign
        Me.Note = note
        Me.BankInformation = bankInformation
    End Sub
End Class
