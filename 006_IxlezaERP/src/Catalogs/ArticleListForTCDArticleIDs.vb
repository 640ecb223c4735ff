' Parameters for listing combined articles from a list of TecDOC article ids, with a Replacements
' flag that the constructor requires.
Imports Ixleza.ElvaLia.Culture

Namespace Catalogs


	Public Class ArticleListForTCDArticleIDs
		Inherits CombinedArticleListParamsBase

		Public Property ArticleIDs As List(Of Integer)
		''' <summary>
		''' False by default, but each constructor call sets it explicitly.
		''' </summary>
		Public Property Replacements As Boolean = False

		Public Sub New(Lang As Languages, ArticleIDs As List(Of Integer), Replacements As Boolean, IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.ArticleIDs = ArticleIDs
			Me.Replacements = Replacements
		End Sub
	End Class

End Namespace
