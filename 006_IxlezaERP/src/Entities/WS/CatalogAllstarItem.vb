' Flat data-contract copy of a catalog item that carries an ID, an OE value and a manufacturer
' name for service transfer.
Imports System.Runtime.Serialization

Namespace Entities.WS
	<DataContract(Name:="CatalogAllstarItem")>
Public Class CatalogAllstarItem
		<DataMember()>
		Public Property ID As Integer
		<DataMember()>
		Public Property OE As String
		<DataMember()>
		Public Property ManufacturerName As String


		Public Sub New()
		End Sub

		Public Sub New(catalogAllstarItem As Ixleza.ERP.Entities.CatalogAllstarItem)
			' A Nothing source gives an empty item: ID stays 0 and both strings stay Nothing.
			If (catalogAllstarItem IsNot Nothing) Then
				ID = catalogAllstarItem.ID
				OE = catalogAllstarItem.OE
				ManufacturerName = catalogAllstarItem.ManufacturerName
			End If
		End Sub
	End Class
End Namespace
