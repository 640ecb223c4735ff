' Customer-order amount that keeps the OrderAmount recalculation but overrides its reload,
' clearing and saving steps with empty bodies, so none of those stages acts here; the constructor
' hands the base the order ID and an item type picked from the price level.
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ERP.DataWithTransaction
Namespace Documents.Orders.Customer
Public Class CustomerOrderAmount
    Inherits OrderAmount
    Implements ICustomerOrderAmount

    Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
    End Sub
#Region "Рекалкулация"
    Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
    End Sub
#End Region
    Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
    End Sub
    Protected Overrides Sub RecalculateAmount_ClearVATOverview()
    End Sub
#Region "Запись"
    ''' <summary>
    ''' Items passed in for rounding or VAT overview are ignored by both save overrides.
    ''' </summary>
    Protected Overrides Sub RecalculateAmount_SaveRoundingItems(Items As List(Of VATOverviewItem))
    End Sub
    Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(Items As List(Of VATOverviewItem))
    End Sub
    ''' <summary>
    ''' Empty body: calculated amounts are not written by this override.
    ''' </summary>
    Protected Overrides Sub RecalculateAmount_SaveAmounts()

    End Sub

#End Region
    Sub New(CustomerOrderID As Integer, PriceLevel As PriceLevels)
        ' Only the Subcustomer level selects CustomerOrderSubcustomer; every other price level falls back to CustomerOrder.
        MyBase.New(CustomerOrderID, If(PriceLevel = PriceLevels.Subcustomer, PriceDetailItemType.CustomerOrderSubcustomer, PriceDetailItemType.CustomerOrder))
    End Sub
End Class
End Namespace
