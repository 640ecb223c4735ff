' Invoice document that adds due and tax dates, the variable symbol, advance and paid amounts, and
' the payment state to the Document base.
Namespace Documents.Invoices

Public Class Invoice

    Inherits Ixleza.Core.API.Documents.Document

    Public Property DateOfMaturity As DateTime = Nothing

    Public Property DateOfTaxation As DateTime = Nothing

    Public Property Note As String

    Public Property VariableSymbol As String

    Public Property AmountAdvance As Double = 0.0#

    Public Property AmountPaid As Double = 0.0#

    Public Property PaymentState As Ixleza.ElvaLia.Documents.PaymentStates

End Class

End Namespace
