' Invoicing state of a received delivery note. unknown is -1, so an unset variable reads as
' NotInvoiced (0). Empty sits apart at 10.
Imports System.ComponentModel

Namespace Documents.DeliveryNotes.Received
Public Enum DeliveryInvoicingStates
  <Description("(není)")> unknown = -1
  <Description("Nevyúčtováno")> NotInvoiced = 0
  <Description("Částečně vyúčtováno")> PartialyInvoiced = 1
  <Description("Vyúčtováno")> Invoiced = 3

  ''' <summary>
  ''' Prazdne
  ''' </summary>
  <Description("Prázdné")> Empty = 10
End Enum
End Namespace
