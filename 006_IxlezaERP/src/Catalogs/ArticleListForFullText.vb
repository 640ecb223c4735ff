' Parameters for a full-text article search by phrase, capped by a result limit and optionally
' restricted to items on stock.
Imports Ixleza.ElvaLia.Culture

Namespace Catalogs

	Public Class ArticleListForFullText
		Inherits CombinedArticleListParamsBase

		Public Property SearchPhrase As String
		''' <summary>
		''' Unless changed, the cap is 1000 results.
		''' </summary>
		Public Property ResultLimit As Integer = 1000
		Public Property OnStockOnly As Boolean = False

		Public Sub New(Lang As Languages, SearchPhrase As String, IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.SearchPhrase = SearchPhrase
		End Sub
	End Class

End Namespace
