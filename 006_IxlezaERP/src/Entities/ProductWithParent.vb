Namespace Entities
''' <summary>
''' Both IDs are stored as given. Nothing here checks that ParentID exists or differs from
''' ProductID.
''' </summary>
Public Class ProductWithParent
#Region "Properties"
	Public Property ProductID As Integer
	Public Property ParentID As Integer
#End Region


#Region "Constructors"
	''' <summary>
	''' Creates a product with parent instance.
	''' </summary>
	''' <param name="productID">Product ID.</param>
	''' <param name="parentID">Parent ID to which the product is connected.</param>
	Public Sub New(productID As Integer, parentID As Integer)
		Me.ProductID = productID
		Me.ParentID = parentID
	End Sub
#End Region
End Class
End Namespace
