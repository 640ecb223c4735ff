' Customer order kinds, declared out of value order: Intradenni (2) follows SkladovaVyrobce (6),
' and Vyroba sits at 500. An unset variable reads as Bezna (0).
Imports System.ComponentModel

Namespace Documents.Orders.Customer
Public Enum DruhObjednavky
  <Browsable(False), Description("<N/A>")> _NA = -1
  <Description("Běžná")> Bezna = 0
  <Description("Skladová")> Skladova = 1
  <Description("Skladová (výrobce)")> SkladovaVyrobce = 6
  <Description("Intradenní")> Intradenni = 2
  <Description("Osobní")> Osobni = 5
  <Description("Výroba")> Vyroba = 500
End Enum
End Namespace
