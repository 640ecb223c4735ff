' Pairs a product ID with its Surcharge. The DataMember attributes put both properties into its
' data contract serialization.
Imports System.Runtime.Serialization

Namespace Entities
<DataContract()>
Public Class SurchargeWithProductID
	<DataMember()>
	Public Property ProductID As Integer
	<DataMember()>
	Public Property Surcharge As Surcharge


	Public Sub New(productID As Integer, surcharge As Surcharge)
		Me.ProductID = productID
		Me.Surcharge = surcharge
	End Sub
End Class
End Namespace
