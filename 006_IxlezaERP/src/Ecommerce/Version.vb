' Versions 7 to 10 are stored as 1 to 4, so a value is not the version number, e.g. Version9 is 3.
' _NA is -1.
Imports System.ComponentModel

Namespace Ecommerce
Public Enum Version
  <Browsable(False), Description("N/A")> _NA = -1
  <Description("Verze 7")> Version7 = 1
  <Description("Verze 8")> Version8 = 2
  <Description("Verze 9")> Version9 = 3
  <Description("Verze 10")> Version10 = 4
End Enum
End Namespace
