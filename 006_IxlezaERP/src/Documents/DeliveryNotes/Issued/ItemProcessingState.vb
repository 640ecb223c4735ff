' Whether an item was issued. An unset variable reads as NotProcessed (0).
Imports System.ComponentModel

Namespace Documents.DeliveryNotes.Issued
Public Enum ItemProcessingState
  <Description("(není)")> unknown = -1
  <Description("Vydáno")> Processed = 1
  <Description("Nevydáno")> NotProcessed = 0
End Enum
End Namespace
