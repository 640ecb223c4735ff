' Base for every combined article list parameter set. It holds language, display and the customer,
' branch and warehouse context, and turns the whole object into an integer key.
Imports Ixleza.ElvaLia.Culture
Imports Newtonsoft.Json
Imports Ixleza.ERP.Catalogs.Products

Namespace Catalogs

	<JsonObject>
	Public MustInherit Class CombinedArticleListParamsBase

		Public Property Language As Languages = Languages._NA
		<JsonRequired>
		Public Property Display As DataDisplayOptions = DataDisplayOptions.Connected
		<JsonRequired>
		Public ReadOnly Property IDCustomer As Integer = -1
		<JsonRequired>
		Public ReadOnly Property IDCustomerBranch As Integer = -1
		<JsonRequired>
		Public ReadOnly Property IDBranch As Integer = -1
		<JsonRequired>
		Public ReadOnly Property IDWarehouse As Integer = -1
		<JsonRequired>
		Public Property CatalogListPreset As CatalogListPresets = CatalogListPresets.none
		<JsonRequired>
		Public Property BackwardTCDCross As BackwardTCDCrossType = BackwardTCDCrossType.none
		''' <summary>
		''' Ignored by JSON, so it never affects the key hash; it defaults to construction time.
		''' </summary>
		<JsonIgnore>
		Public Property DeliveryOptionDecisionTime As Date = Date.Now
		Public Sub New(Lang As Languages, IDBranch As Integer, IDWarehouse As Integer, IDCustomer As Integer, IDCustomerBranch As Integer)
			Me.Language = Lang

			Me._IDBranch = IDBranch
			Me._IDWarehouse = IDWarehouse
			Me._IDCustomer = IDCustomer
			Me._IDCustomerBranch = IDCustomerBranch
		End Sub

		''' <summary>
		''' Hashes the JSON of the derived object, so every non-ignored property counts; equal text
		''' gives equal keys within one process.
		''' </summary>
		Public Function KeyHash() As Integer
			Dim Serialized = JsonConvert.SerializeObject(Me)
			Return Serialized.GetHashCode
		End Function

	End Class

End Namespace
