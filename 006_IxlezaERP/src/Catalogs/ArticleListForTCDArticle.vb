' Parameters for listing combined articles tied to one TecDOC article object, with optional
' assembly ids.
Imports Ixleza.ElvaLia.Data.TecDOC.Articles
Imports Ixleza.ElvaLia.Culture

Namespace Catalogs

	Public Class ArticleListForTCDArticle
		Inherits CombinedArticleListParamsBase

		''' <summary>
		''' Serialized whole into the key hash, so each of its fields affects the key.
		''' </summary>
		Public Property Article As Article = Nothing
		Public Property Assemblies As List(Of Integer)

		Public Sub New(Lang As Languages, Article As Article, IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.Article = Article
		End Sub
	End Class

End Namespace
