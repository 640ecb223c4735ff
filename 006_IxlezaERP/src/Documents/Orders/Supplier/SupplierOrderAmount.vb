' Amount calculation for supplier orders, built on the shared OrderAmount base, with the
' recalculation hooks that the base requires overridden here.
Namespace Documents.Orders.Supplier

    Public Class SupplierOrderAmount
        Inherits Orders.OrderAmount
        Implements ISupplierOrderAmount

        Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearVATOverview()
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(Items As List(Of Ixleza.ElvaLia.Documents.VATOverviewItem))
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(Items As List(Of Ixleza.ElvaLia.Documents.VATOverviewItem))
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveAmounts()
            Throw New NotImplementedException()
        End Sub

        ''' <summary>
        ''' Passes the supplier order ID together with PriceDetailItemType.SupplierOrder, so the
        ''' base class works with supplier order price details for that document.
        ''' </summary>
        Public Sub New(SupplierOrderID As Integer)
            MyBase.New(SupplierOrderID, Documents.PriceDetailItemType.SupplierOrder)
        End Sub

    End Class

End Namespace
