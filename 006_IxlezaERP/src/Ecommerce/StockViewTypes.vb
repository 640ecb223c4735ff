' Stock view modes whose values match the counts in their labels: 5, 10 and 100, with ViewAll at
' 1000. An unset variable reads as SymbolImages (0).
Imports System.ComponentModel

Namespace Ecommerce
Public Enum StockViewTypes
  <Browsable(False)> UseGlobalSetting = -1
  <Description("Obrázkové symboly")> SymbolImages = 0
  <Description("Číslo do 5 Ks")> NumerTo5 = 5
  <Description("Číslo do 10 Ks")> NumberTo10 = 10
  <Description("Číslo do 100 Ks")> NumberTo100 = 100
  <Description("Číslo bez omezení")> ViewAll = 1000
End Enum
End Namespace
