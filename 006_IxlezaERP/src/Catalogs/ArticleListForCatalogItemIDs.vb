' Holds the catalog item ids whose combined article list is wanted, along with the inherited
' customer, branch and warehouse context.
Imports Ixleza.ElvaLia.Culture
Imports Newtonsoft.Json

Namespace Catalogs

	Public Class ArticleListForCatalogItemIDs
		Inherits CombinedArticleListParamsBase

		<JsonRequired>
		Public Property IDs As List(Of Integer) = New List(Of Integer)

		Public Sub New(Lang As Languages, IDs As List(Of Integer), IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			' The base takes branch and warehouse first, then customer and customer branch.
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.IDs = IDs
		End Sub
	End Class

End Namespace
