' Stock movement kinds, labelled in Czech and paired by value: 1 and 2, 3 and 4, 8 and 9. No
' member is 0, so an unset variable matches none.
Imports System.ComponentModel

Namespace Documents
Public Enum DruhPohybu

  <Description("Příjemka")> Prijem = 1
  <Description("Výdejka")> Vydej = 2

  <Description("Převod ze skladu")> PrevodZeSkladu = 3
  <Description("Převod na sklad")> PrevodNaSklad = 4

  <Description("Výdej do výroby")> VydejDoVyroby = 8
  <Description("Příjem z výroby")> PrijemZVyroby = 9

End Enum
End Namespace
