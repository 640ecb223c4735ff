Namespace Accounting
''' <summary>
''' The defaults are IDConfiguration and IDBranch at -1, PeriodYear, PeriodMonth and
''' PeriodMonthdEnabled at 0, and all six Rebuild flags True.
''' </summary>
Public Class ProcessorParams

	''' <summary>
	''' The document data are calculated for this configuration only (-1 = ALL)
	''' When refreshing data for specific configuration, PL Accountant processing is being applied when needed.
	''' </summary>
	''' <remarks></remarks>
	Public Property IDConfiguration As Integer = -1

	''' <summary>
	''' Filter by year, which the data are being recalculated for (already processed data only)
	''' When refreshing data for specific year, PL Accountant processing is being applied when needed.
	''' </summary>
	''' <remarks></remarks>
	Public Property PeriodYear As Integer = 0

	''' <summary>
	''' Filter by month, which the data are being recalculated for (already processed data only)
	''' When refreshing data for specific year, PL Accountant processing is NOT being applied.
	''' </summary>
	''' <remarks></remarks>
	Public Property PeriodMonth As Integer = 0

	''' <summary>
	''' When processing, we are filtering by period month only when this parameter is set to 1.
	''' </summary>
	''' <remarks></remarks>
	Public Property PeriodMonthdEnabled As Integer = 0

	''' <summary>
	''' Filter by Branch may be applied.
	''' </summary>
	''' <remarks></remarks>
	Public Property IDBranch As Integer = -1

	''' <summary>
	''' Rebuild procedure from the Delivery Notes - received
	''' </summary>
	''' <remarks></remarks>
	Public Property RebuildDeliveryNotesReceived As Boolean = True

	''' <summary>
	''' Rebuild procedure from the Delivery Notes - issued
	''' </summary>
	''' <remarks></remarks>
	Public Property RebuildDeliveryNotesIssued As Boolean = True

	''' <summary>
	''' Rebuild procedure from the Documents - received
	''' </summary>
	''' <remarks></remarks>
	Public Property RebuildDocumentsReceived As Boolean = True

	''' <summary>
	''' Rebuild procedure from the Documents - issued
	''' </summary>
	''' <remarks></remarks>
	Public Property RebuildDocumentsIssued As Boolean = True

	''' <summary>
	''' Rebuild procedure from the other documents
	''' </summary>
	''' <remarks></remarks>
	Public Property RebuildDocumentsOther As Boolean = True

	''' <summary>
	''' Rebuild procedure from the Payments
	''' </summary>
	''' <remarks></remarks>
	Public Property RebuildPayments As Boolean = True

	''' <summary>
	''' Get, how many "Rebuild..." options are set to True.
	''' </summary>
	''' <remarks></remarks>
	Public ReadOnly Property ActiveSections As Integer
		Get
			' The result ranges from 0 to 6. The defaults give 6, and turning off RebuildPayments
			' and RebuildDocumentsOther gives 4. Any new Rebuild flag has to be counted here as
			' well.
			Dim RetVal As Integer = 0
			If RebuildDeliveryNotesReceived Then RetVal += 1
			If RebuildDeliveryNotesIssued Then RetVal += 1
			If RebuildDocumentsReceived Then RetVal += 1
			If RebuildDocumentsIssued Then RetVal += 1
			If RebuildDocumentsOther Then RetVal += 1
			If RebuildPayments Then RetVal += 1
			Return RetVal
		End Get
	End Property
End Class

End Namespace
