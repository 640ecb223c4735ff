' Data-contract form of a catalog article. It carries article, brand and link IDs, codes,
' descriptive text, images, attributes, usage numbers, replacement numbers, applications and OE
' numbers for service transfer. The copy constructor fills it from the matching entity: it
' converts attributes item by item and passes the other collections through unchanged.
Imports System.Runtime.Serialization
Imports Ixleza.ERP.Entities.TecDoc

Namespace Entities.WS
	<DataContract(Name:="CatalogTecDocItem")>
Public Class CatalogTecDocItem
		<DataMember()>
		Public Property GenericArticleID As Long
		<DataMember()>
		Public Property ArticleID As Long
		<DataMember()>
		Public Property ArticleLinkID As Long
		<DataMember()>
		Public Property Code As String
		<DataMember()>
		Public Property CodePair As String
		<DataMember()>
		Public Property BrandID As Long
		<DataMember()>
		Public Property Name As String
		<DataMember()>
		Public Property AdditionalName As String
		<DataMember()>
		Public Property Manufacturer As String
		<DataMember()>
		Public Property ShortDescription As String
		<DataMember()>
		Public Property Images As List(Of ProductImage)
		<DataMember()>
		Public Property Attributes As List(Of ProductAttribute)
		<DataMember()>
		Public Property UsageNumbers As List(Of String)
		<DataMember()>
		Public Property ReplacedByNumbers As ReplacedNumbers
		<DataMember()>
		Public Property ReplacedNumbers As ReplacedNumbers
		<DataMember()>
		Public Property Applications As Applications
		<DataMember()>
		Public Property OENumbers As OENumbers
		<DataMember()>
		Public Property HasPartsList As Boolean
		<DataMember()>
		Public Property IsProductionTerminated As Boolean


		''' <summary>
		''' Only the three generic lists are made empty here. ReplacedByNumbers, ReplacedNumbers,
		''' Applications and OENumbers stay Nothing until they are set.
		''' </summary>
		Public Sub New()
			Images = New List(Of ProductImage)
			Attributes = New List(Of ProductAttribute)
			UsageNumbers = New List(Of String)
		End Sub

		''' <summary>
		''' The source and its Attributes must not be Nothing, because they are read without checks.
		''' </summary>
		Public Sub New(catalogTecDocItem As Ixleza.ERP.Entities.CatalogTecDocItem)
			Images = New List(Of ProductImage)
			Attributes = New List(Of ProductAttribute)
			UsageNumbers = New List(Of String)
			ArticleID = catalogTecDocItem.ArticleID
			ArticleLinkID = catalogTecDocItem.ArticleLinkID
			Code = catalogTecDocItem.Code
			CodePair = catalogTecDocItem.CodePair
			BrandID = catalogTecDocItem.BrandID
			GenericArticleID = catalogTecDocItem.GenericArticleID
			' Images, UsageNumbers, Applications, OENumbers and both replacement sets take the
			' source's references directly. This replaces the lists created above, and a Nothing
			' in the source becomes Nothing here.
			Images = catalogTecDocItem.Images
			' Each entity attribute becomes a contract ProductAttribute, so an empty source list
			' gives an empty list.
			Attributes = catalogTecDocItem.Attributes.Select(Function(x) New ProductAttribute(x)).ToList()
			UsageNumbers = catalogTecDocItem.UsageNumbers
			Applications = catalogTecDocItem.Applications
			OENumbers = catalogTecDocItem.OENumbers
			ReplacedByNumbers = catalogTecDocItem.ReplacedByNumbers
			ReplacedNumbers = catalogTecDocItem.ReplacedNumbers
		End Sub
	End Class
End Namespace
