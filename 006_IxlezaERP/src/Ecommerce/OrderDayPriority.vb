' Order day priority. An unset variable reads as NONE (0).
Imports System.ComponentModel

Namespace Ecommerce
Public Enum OrderDayPriority
  <Description("NotSet")> NONE = 0
  <Description("Today")> TODAY = 1
  <Description("Tomorrow")> TOMORROW = 2
End Enum
End Namespace
