' Order direction. 0 matches no member, while _NA is -1.
Namespace Documents.Orders
Public Enum TypObjednavky
  _NA = -1
  Odberatele = 1
  uDodavatele = 2
End Enum
End Namespace
