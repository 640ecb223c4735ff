' Choices labelled skip invoicing, create a cash invoice, or continue unchanged.
' ContinueWithoutChange is 5, so values 3 and 4 are unused. An unset variable holds
' _DefaultSystemOption (0).
Imports System.ComponentModel

Namespace Documents.Orders
Public Enum CreditOverloadBehavior
  <Browsable(False)> _NA = -1
  <Browsable(False)> _DefaultSystemOption = 0

  <Description("Vynechat z fakturace")> ExcludeFromFinisher = 1
  <Description("Vytvořit fakturu za hotové")> CreateCashInvoice = 2

  <Description("Pokračovat beze změny")> ContinueWithoutChange = 5
End Enum
End Namespace
