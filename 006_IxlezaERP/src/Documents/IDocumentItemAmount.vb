' Item amount contract that adds an ID and a PriceLevels value to the ElvaLia item amount.
Imports ElvaLia = Ixleza.ElvaLia.Documents
Namespace Documents
Public Interface IDocumentItemAmount
  Inherits Ixleza.ElvaLia.Documents.IDocumentItemAmount

  Property ID As Integer
  Property PriceLevel As PriceLevels

End Interface
End Namespace
