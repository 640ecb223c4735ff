' Choices labelled to skip invoicing or to create a wire-transfer invoice. The two hidden members
' are -1 and 0, and an unset variable holds _DefaultSystemOption.
Imports System.ComponentModel

Namespace Documents.Orders
Public Enum CashPaymentLimitOverloadBehavior
  <Browsable(False)> _NA = -1
  <Browsable(False)> _DefaultSystemOption = 0

  <Description("Vynechat z fakturace")> ExcludeFromFinisher = 1
  <Description("Vytvořit fakturu převodem")> CreateWireTransferInvoice = 2

End Enum
End Namespace
