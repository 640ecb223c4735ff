' Subcustomer kinds and three table names. _NA is -1, so an unset SubcustomerTypes holds 0, which
' matches no member.
Imports System.ComponentModel

Namespace Documents.Orders.Customer.SubcustomerInfo

Public Enum SubcustomerTypes
  <Description("Nic")> _NA = -1
  <Description("Podzákazník")> Subcustomer = 1
  <Description("Calrovex")> Calrovex = 2
End Enum

''' <summary>
''' The members take implicit values, so DOKLADY is 0, DOKLADY_Prijemky 1 and OBJEDNAVKY 2. These
''' differ from TablesForValues, where the same names are 1, 9 and 60.
''' </summary>
Public Enum TableEnum
  DOKLADY
  DOKLADY_Prijemky
  OBJEDNAVKY
End Enum
End Namespace
