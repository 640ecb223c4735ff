' Price display modes, declared out of value order. 0 matches no member.
Namespace Ecommerce
Public Enum PriceViewTypes
  ViewEndPrice = 1

  ViewCustomerPrice = 9
  ViewFictivePrice = 999

  View_End_Customer = 15

  HidePrices = 3
End Enum
End Namespace
