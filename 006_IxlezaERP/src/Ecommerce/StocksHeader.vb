' Stock header groups. 0 matches no member.
Namespace Ecommerce
Public Enum StocksHeader
  Main = 1
  Distribution = 2
  Other = 3
End Enum
End Namespace
