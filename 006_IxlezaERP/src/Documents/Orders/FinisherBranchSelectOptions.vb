' How the finisher picks a branch: by the document's or by the customer's. An unset variable reads
' as ByDocument (0).
Imports System.ComponentModel

Namespace Documents.Orders
Public Enum FinisherBranchSelectOptions
  <Browsable(False)> _NA = -1
  <Description("Podle střediska dokladu")> ByDocument = 0
  <Description("Podle střediska zákazníka")> ByCustomer = 1
End Enum
End Namespace
