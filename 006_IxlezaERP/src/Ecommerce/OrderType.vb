' Standard or instant orders. An unset variable reads as Standard (0).
Imports System.ComponentModel

Namespace Ecommerce
Public Enum OrderType
  <Description("Standartní")> Standard = 0
  <Description("Instantní")> Instant = 1
End Enum
End Namespace
