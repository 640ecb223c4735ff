' Parameters for building a combined article list from a search code. The flags choose which
' sources are searched; by default only TCD is searched, not products or OEM cross references.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Catalogs.Products

Namespace Catalogs

	Public Class ArticleListForCode
		Inherits CombinedArticleListParamsBase

		Public Property SearchCode As String
		''' <summary>
		''' Stays -1 unless the second constructor supplies a name id.
		''' </summary>
		Public Property SearchIDName As Integer = -1
		Public Property Assemblies As List(Of Integer)
		Public Property SearchProducts As Boolean = False
		''' <summary>
		''' Every property, whether set or left at its default, goes into the serialized key hash,
		''' so changing one after construction gives a different cache key.
		''' </summary>
		Public Property SearchProductsParams As SearchCodeParams = New SearchCodeParams
		Public Property SearchTCD As Boolean = True
		Public Property SearchOEMCross As Boolean = False


		Public Sub New(Lang As Languages, SearchCode As String, IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.SearchCode = SearchCode
			SearchProductsParams = New SearchCodeParams
		End Sub

		Public Sub New(Lang As Languages, SearchCode As String, SearchIDName As Integer, IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.SearchCode = SearchCode
			Me.SearchIDName = SearchIDName
		End Sub

	End Class

End Namespace
