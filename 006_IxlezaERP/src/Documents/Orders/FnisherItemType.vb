' Finisher steps whose Description labels number them 1 to 7. The labels follow the values 0, 1,
' 5, 6, 10, 11, 12, so sorting by value keeps the labelled order. An unset variable holds
' _DefaultFinish (0), which is hidden.
Imports System.ComponentModel

Namespace Documents.Orders
Public Enum FnisherItemType
  <Browsable(False)> _NA = -1

  <Browsable(False), Description("1. Fakturace")> _DefaultFinish = 0
  <Description("2. Zrušení BackOrder")> CancelBackOrders = 1
  <Description("3. Souhrnná fakturace")> AggregateFinish = 5
  <Description("4. Vystavení dobropisů")> CreditNotesFinish = 6

  <Description("5. Refakturace celého skladu")> DeliveryAllStockItems = 10

  <Description("6. Vytvoření převodů")> TransferFinish = 11
  <Description("7. Příjem převodů")> TransferReceiving = 12


End Enum
End Namespace
