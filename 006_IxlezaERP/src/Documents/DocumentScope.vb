Imports System.ComponentModel

Namespace Documents

''' <summary>
''' Values 4–9 are unused, and Reclamation and Returns start at 10. No member is 0, so an unset
''' field names no scope.
''' </summary>
Public Enum DocumentScope
  <Description("(není)")> NA_ = -1
  <Description("Objednávka")> Order = 1 ' vazba na Objednavky.IDDoklad
  <Description("Doklad")> Document = 2
  <Description("Dodací list")> DeliveryNote = 3
  <Description("Reklamace")> Reclamation = 10

  ''' <summary>
  ''' Vratka
  ''' </summary>
  ''' <remarks>Note: Teoreticky se z DB nevyhodnoti, jelikoz jde o pseudo druh pohybu, ktery se necha logickym prevracenim vazby.
  ''' Viz Value: 4000 z PozadavkyZeSkladu_TypPoziadavky.IDSkladoveOperace</remarks>
  <Description("Vratka")> Returns = 11
End Enum
End Namespace
