' Document kinds for price details, grouped by tens: 1 to 5, 11 to 14, 21 to 25 and 31 to 33. Each
' Subcustomer member is its base value plus 20, e.g. IssuedInvoice 2 and IssuedInvoiceSubcustomer
' 22.
Namespace Documents
Public Enum PriceDetailItemType
  unknown = -1

  CustomerOrder = 1
  IssuedInvoice = 2
  IssuedDeliveryNote = 3
  SystemBasket = 4
  EshopBasket = 5

  SupplierOrder = 11
  ReceivedInvoice = 12
  ReceivedDeliveryNote = 13
  ReceiptOfGoods = 14

  CustomerOrderSubcustomer = 21
  IssuedInvoiceSubcustomer = 22
  IssuedDeliveryNoteSubcustomer = 23
  SystemBasketSubcustomer = 24
  EshopBasketSubcustomer = 25

  InternalDocument = 31
  Factoring = 32
  Offsetting = 33
End Enum
End Namespace
