' Lists discount rules, each tying a product group ID and group type to a discount and a minimum
' margin, both held as Double.
Imports Ixleza.ERP.Entities.ProductGroupItem

Namespace Entities
Public Class SubordinatedDiscounts

    Public Property Items As List(Of SubordinatedDiscountItem)


    Public Sub New()

        Items = New List(Of SubordinatedDiscountItem)

    End Sub

End Class

Public Class SubordinatedDiscountItem

    Public Property ID As Integer
    Public Property ProductGroupID As Integer
    ''' <summary>
    ''' Through the import, Types means ProductGroupItem.Types, so a value such as 1 refers to the
    ''' same ProductGroup kind used by product group nodes.
    ''' </summary>
    Public Property ProductGroupType As Types
    Public Property Discount As Double
    Public Property MinimumMargin As Double

    Public Sub New(id As Integer, productGroupID As Integer, productGroupType As Types, discount As Double, minimumMargin As Double)
        Me.ID = id
        Me.ProductGroupID = productGroupID
        Me.ProductGroupType = productGroupType
        Me.Discount = discount
        Me.MinimumMargin = minimumMargin

    End Sub

End Class
End Namespace
