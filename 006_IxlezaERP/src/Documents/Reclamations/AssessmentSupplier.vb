' Supplier's acceptance of a reclamation. _NA is 0, the unset value.
Imports System.ComponentModel

Namespace Documents.Reclamations
Public Enum AssessmentSupplier
  <Description("(není)")> _NA = 0
  <Description("Uznáno")> Accepted = 1
  <Description("Neuznáno")> NotAccepted = 2
End Enum
End Namespace
