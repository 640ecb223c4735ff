' Parameters for listing articles for one TecDOC engine, narrowed to the given assembly ids;
' deserialization fails if either is missing.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles
Imports Newtonsoft.Json

Namespace Catalogs


	Public Class ArticleListForTCDVehicleAssemblies
		Inherits CombinedArticleListParamsBase

		''' <summary>
		''' Serialized whole into the key hash, so every serialized field of the engine shapes the
		''' cache key.
		''' </summary>
		<JsonRequired>
		Public Property Engine As Engine

		<JsonRequired>
		Public Property Assemblies As List(Of Integer)


		Public Sub New(Lang As Languages, Engine As Engine, Assemblies As List(Of Integer), IDCustomer As Integer, IDCustomerBranch As Integer, IDBranch As Integer, IDWarehouse As Integer)
			MyBase.New(Lang, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch)
			Me.Engine = Engine
			Me.Assemblies = Assemblies
		End Sub
	End Class

End Namespace
