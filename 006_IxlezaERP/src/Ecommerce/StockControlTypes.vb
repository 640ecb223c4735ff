' Stock display choices. TwoStates (3), labelled as both options, equals StocksControl 1 plus
' DeliveryTimeControl 2. Undefined (0) is hidden.
Imports System.ComponentModel

Namespace Ecommerce
Public Enum StockControlTypes
  <Browsable(False)> Undefined = 0

  <Description("Zobrazit množství na skladě")> StocksControl = 1
  <Description("Zobrazit dodací čas")> DeliveryTimeControl = 2
  <Description("Zobrazit obě možnosti")> TwoStates = 3

End Enum
End Namespace
