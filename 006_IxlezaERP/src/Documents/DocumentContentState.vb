' Stock state of a document's goods. No member is 0, so an unset variable matches none of them.
Imports System.ComponentModel

Namespace Documents
Public Enum DocumentContentState
  <Description("Neobsahuje zboží")> NoGoods = -1
  <Description("Naskladněno")> InStosk = 1
  <Description("Částečně naskladněno")> InStoskPartialy = 2
  <Description("Nenaskladněno")> NotInStock = 3
End Enum
End Namespace
