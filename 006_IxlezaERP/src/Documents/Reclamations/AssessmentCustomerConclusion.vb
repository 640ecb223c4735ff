' Resolution chosen after assessment: credit note, repair, exchange, send back, or cancel the
' document. _NA is 0, the unset value.
Imports System.ComponentModel

Namespace Documents.Reclamations
Public Enum AssessmentCustomerConclusion
  <Description("(není)")> _NA = 0
  <Description("Dobropis")> CreditNote = 1
  <Description("Oprava")> Repair = 2
  <Description("Výměna")> Exchange = 3
  <Description("Vrácení zpět")> SendBack = 4
  <Description("Storno dokladu")> Storno = 5
End Enum
End Namespace
