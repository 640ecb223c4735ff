Imports ElvaLia = Ixleza.ElvaLia.Documents
Namespace Documents
''' <summary>
''' Fixes the ElvaLia item's amount type to DocumentItemAmount, the same type IDocument passes to
''' ElvaLia.
''' </summary>
Public Interface IDocumentItem
  Inherits Ixleza.ElvaLia.Documents.IDocumentItem(Of DocumentItemAmount)

  Property ID As Integer
  Property IDDocument As Integer
  Property CodeInternal As String
End Interface
End Namespace
