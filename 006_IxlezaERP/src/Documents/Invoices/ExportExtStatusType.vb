' External system an invoice was exported to, going by the labels. _NA (-1) means not exported,
' and 0 matches no member.
Imports System.ComponentModel

Namespace Documents.Invoices
Public Enum ExportExtStatusType
  <Description("Not exported")> _NA = -1
  <Description("Exported to EFIT")> EFIT = 1
  <Description("Exported to Tyre24")> Tyre24 = 2

End Enum
End Namespace
