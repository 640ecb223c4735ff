' Data-contract form of a catalog item with name, manufacturer, description, OE values and lists
' of images, attributes and OE numbers. The copy constructor fills it from the matching entity and
' maps each attribute and OE number into its contract type.
Imports System.Runtime.Serialization

Namespace Entities.WS
	<DataContract(Name:="CatalogSystemItem")>
Public Class CatalogSystemItem
		<DataMember()>
		Public Property Name As String
		<DataMember()>
		Public Property Manufacturer As String
		<DataMember()>
		Public Property ShortDescription As String
		<DataMember()>
		Public Property OE As String
		<DataMember()>
		Public Property Images As List(Of ProductImage)
		<DataMember()>
		Public Property Attributes As List(Of ProductAttribute)
		<DataMember()>
		Public Property OENumbers As List(Of ProductOENumber)
		<DataMember()>
		Public Property InlineAttributes As String


		''' <summary>
		''' The lists start empty so that a new item never holds Nothing for them.
		''' </summary>
		Public Sub New()
			Images = New List(Of ProductImage)
			Attributes = New List(Of ProductAttribute)
			OENumbers = New List(Of ProductOENumber)
		End Sub

		''' <summary>
		''' The source and its Attributes and OENumbers must not be Nothing, because they are read
		''' without checks.
		''' </summary>
		Public Sub New(catalogSystemItem As Ixleza.ERP.Entities.CatalogSystemItem)
			Images = New List(Of ProductImage)
			Attributes = New List(Of ProductAttribute)
			OENumbers = New List(Of ProductOENumber)

			Name = catalogSystemItem.Name
			Manufacturer = catalogSystemItem.Manufacturer
			ShortDescription = catalogSystemItem.ShortDescription
			' Images takes the source's list reference as it stands and replaces the empty list
			' made above, so a Nothing in the source becomes Nothing here.
			Images = catalogSystemItem.Images
			Attributes = catalogSystemItem.Attributes.Select(Function(x) New ProductAttribute(x)).ToList()
			OENumbers = catalogSystemItem.OENumbers.Select(Function(x) New ProductOENumber(x)).ToList()
		End Sub
	End Class
End Namespace
