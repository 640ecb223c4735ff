Namespace Accounting.PL_SpecialCodes
Public Class SplitPayment
	''' <summary>
	''' Check if the split payment process is active for the document ID
	''' </summary>
	''' <param name="ID">ID of the document</param>
	''' <remarks></remarks>
	Public Shared Property Active(ByVal ID As Integer) As Boolean
		Get
			' The flag is stored apart from the MPP entry; OPPCodes.SplitPaymentUpdate is what
			' adds or removes that code.
			Return Database.Values.DBValue_Boolean(ID, Database.TablesForValues.DOKLADY_CustomInfo, "SplitPaymentActive", False)
		End Get
		Set(ByVal value As Boolean)
			Database.Values.DBValue_Boolean(ID, Database.TablesForValues.DOKLADY_CustomInfo, "SplitPaymentActive", False) = value
		End Set
	End Property
End Class
End Namespace
