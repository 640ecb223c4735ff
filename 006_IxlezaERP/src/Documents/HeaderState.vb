' Which calculation produced a header's figures. NonCalculated (0) is also what an unset variable
' holds.
Imports System.ComponentModel

Namespace Documents
Public Enum HeaderState
  <Description("Nevypočteno")> NonCalculated = 0
  <Description("Vypočteno starým výpočtem")> NonUnified = 1
  <Description("Vypočteno novým, jednotným výpočtem")> Unified = 2
End Enum
End Namespace
