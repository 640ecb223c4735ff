' Data-contract wrapper that carries only the OE value of a catalog item across the service
' boundary.
Imports System.Runtime.Serialization

Namespace Entities.WS
	<DataContract(Name:="CatalogLaximoItem")>
Public Class CatalogLaximoItem
		<DataMember()>
		Public Property OE As String


		Public Sub New()
		End Sub

		Public Sub New(catalogLaximoItem As Ixleza.ERP.Entities.CatalogLaximoItem)
			' A Nothing source leaves OE as Nothing.
			If (catalogLaximoItem IsNot Nothing) Then
				OE = catalogLaximoItem.OE
			End If
		End Sub
	End Class
End Namespace
