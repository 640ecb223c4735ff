' Data-contract pair of an OE number and its manufacturer, built from the matching entity.
Imports System.Runtime.Serialization

Namespace Entities.WS
	<DataContract(Name:="ProductOENumber")>
Public Class ProductOENumber
		<DataMember()>
		Public Property OENumber As String
		<DataMember()>
		Public Property Manufacturer As String


		Public Sub New()
		End Sub

		Public Sub New(productOENumber As Ixleza.ERP.Entities.ProductOENumber)
			' The source is read without a Nothing check, so it must not be Nothing.
			OENumber = productOENumber.OENumber
			Manufacturer = productOENumber.Manufacturer
		End Sub
	End Class
End Namespace
