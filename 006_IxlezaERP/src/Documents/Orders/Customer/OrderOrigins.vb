Imports System.ComponentModel

Namespace Documents.Orders.Customer
''' <summary>
''' No member is 0, so an unset origin is neither _NA nor any source. Values 1–8 are contiguous, and
''' the next free value is 9.
''' </summary>
Public Enum OrderOrigins
  <Description("N/A")> _NA = -1
  ''' <summary>
  ''' E-shop
  ''' </summary>
  <Description("E-shop")> Eshop = 1
  ''' <summary>
  ''' EDI
  ''' </summary>
  <Description("EDI")> EDI = 2
  ''' <summary>
  ''' E-shop maloobchod
  ''' </summary>
  <Description("E-shop maloobchod")> EshopMaloobchod = 3
  ''' <summary>
  ''' E-shop partner
  ''' </summary>
  <Description("E-shop externí")> EshopExterni = 4
  ''' <summary>
  ''' Client
  ''' </summary>
  <Description("Ixleza.Client")> IxlezaClient = 5
  <Description("Baselinker")> Baselinker = 6
  <Description("Tyre24")> Tyre24 = 7
  <Description("Profiauto")> Profiauto = 8
End Enum
End Namespace
