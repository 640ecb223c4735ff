' Document contract that adds an ID, a number and a printable MemoryStream to the ElvaLia document
' interface, and fixes its item amount type to DocumentItemAmount.
Imports ElvaLia = Ixleza.ElvaLia.Documents

Namespace Documents
''' <summary>
''' TDocument must be an IDocument of itself, so each implementation passes its own type as the
''' first argument.
''' </summary>
Public Interface IDocument(Of TDocument As IDocument(Of TDocument, TDocumentAmount, TDocumentItem),
                             TDocumentAmount As IDocumentAmount,
                             TDocumentItem As IDocumentItem)

  Inherits Ixleza.ElvaLia.Documents.IDocument(Of TDocumentAmount, TDocumentItem, DocumentItemAmount)

  Property ID As Integer
  Property Number As String

  ReadOnly Property PrintableForm As IO.MemoryStream

End Interface
End Namespace
