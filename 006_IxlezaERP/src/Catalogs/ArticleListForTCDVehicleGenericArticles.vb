' Parameters for listing articles for one TecDOC engine and a set of generic article ids;
' deserialization fails if either is missing.
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles
Imports Ixleza.ElvaLia.Culture
Imports Newtonsoft.Json

Namespace Catalogs

	Public Class ArticleListForTCDVehicleGenericArticles
		Inherits CombinedArticleListParamsBase

		<JsonRequired>
		Public Property Engine As Engine

		''' <summary>
		''' The ids serialize in list order, so [1,2] and [2,1] give different key hashes.
		''' </summary>
		<JsonRequired>
		Public Property GenericArticles As List(Of Integer)

		Public Sub New(Lang As Languages, Engine As Engine, GenericArticles As List(Of Integer), IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.Engine = Engine
			Me.GenericArticles = GenericArticles
		End Sub

	End Class

End Namespace
