Namespace Documents.Orders
Public Enum OrderFinalDocumentType
  _NA = -1

  ''' <summary>
  ''' _default = 0 is what an unset field holds. Values 3, 4 and 6–9 are unused.
  ''' </summary>
  _default = 0

  ' Faktura převodem
  InvoiceWireTransfer = 1

  ' Hotovostní faktura
  InvoiceCashPayment = 2

  'Jednoduchá faktura
  InvoiceSimple = 5

  'Dodací list
  DeliveryNote = 10
End Enum
End Namespace
