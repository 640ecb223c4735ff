' Abstract base for a document line whose amount type is chosen by each subclass; five properties
' are mapped to IDocumentItem, so callers can work through either the class or the interface.
Namespace Documents
	Public MustInherit Class DocumentItem(Of TDocumentItemAmount As IDocumentItemAmount)
		Implements IDocumentItem(Of TDocumentItemAmount)

		Public Property TypeID As DocumentItemType Implements IDocumentItem(Of TDocumentItemAmount).TypeID
		''' <summary>
		''' Code and Note are not mapped to the interface, so code that holds only an IDocumentItem
		''' cannot reach them.
		''' </summary>
		Public Property Code As String = ""
		Public Property Brand As String = "" Implements IDocumentItem(Of TDocumentItemAmount).Brand
		Public Property Text As String = "" Implements IDocumentItem(Of TDocumentItemAmount).Text
		Public Property Amount As TDocumentItemAmount Implements IDocumentItem(Of TDocumentItemAmount).Amount
		Public Property AmountSubcustomer As TDocumentItemAmount Implements IDocumentItem(Of TDocumentItemAmount).AmountSubcustomer
		Public Property Note As String = ""
	End Class
End Namespace
