' Amount contract built on the ElvaLia amount. It ties an amount to a document by DocumentID and
' to a list of item IDs, and it can load by partner and partner branch.
Imports System.Collections.Generic
Imports ElvaLia = Ixleza.ElvaLia.Documents
Namespace Documents
Public Interface IDocumentAmount
  Inherits Ixleza.ElvaLia.Documents.IDocumentAmount

  Property DocumentID As Integer
  Property IsUnified As Boolean
  ''' <summary>
  ''' Property ItemOrderID renamed to ItemIDs
  ''' </summary>
  Property ItemIDs As List(Of Integer)

  Property PriceItemType As PriceDetailItemType

  Sub LoadByPartnerID(PartnerID As Integer, PartnerBranchID As Integer)

End Interface
End Namespace
