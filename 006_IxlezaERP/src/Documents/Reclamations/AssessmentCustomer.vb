' Customer-side assessment of a reclamation. _NA is 0, so an unset variable reads as not yet
' assessed.
Imports System.ComponentModel

Namespace Documents.Reclamations
Public Enum AssessmentCustomer
  <Description("(neposouzeno)")> _NA = 0
  <Description("Uznáno")> Accepted = 1
  <Description("Neuznáno")> NotAccepted = 2
  <Description("Uznáno (kulance)")> AcceptedOnGoodWillRepair = 3
  <Description("Posoudí dodavatel")> WaitForSupplier = 4
End Enum
End Namespace
