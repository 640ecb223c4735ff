' Defines the internal variant of an order: the order class, its amount type and its item type,
' built on the generic order base. It has no printable form. Its amount type passes
' PriceDetailItemType.SupplierOrder to the base, and every recalculation step is overridden with
' an empty body. As a result, running the base recalculation sequence on an internal order changes
' nothing through these hooks.
Namespace Documents.Orders.Internal

Public Class Order : Inherits Ixleza.ERP.Documents.Orders.Order(Of Order, InternalOrderAmount, InternalOrderItem)

	Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
		Get
			' Returning Nothing means callers get no printable stream for internal orders.
			Return Nothing
		End Get
	End Property

	Public Class CreateParams

	End Class

	Public Class CreateResult
        ''' <summary>
        ''' Holds -1 until a created record's ID is assigned.
        ''' </summary>
        Property ID As Integer = -1
	End Class

	Public Class LoadParams

	End Class

End Class

Public Class InternalOrderAmount : Inherits OrderAmount : Implements IInternalOrderAmount
	Public Sub New(ByVal SupplierOrderID As Integer)
		' The order ID is passed on together with the supplier-order price item type.
		MyBase.New(SupplierOrderID, PriceDetailItemType.SupplierOrder)
	End Sub

	''' <summary>
	''' Each RecalculateAmount override below is empty, so none of them reloads, clears or saves
	''' anything for this amount type.
	''' </summary>
	Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
	End Sub

	Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
	End Sub

	Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
	End Sub

	Protected Overrides Sub RecalculateAmount_ClearVATOverview()
	End Sub

	Protected Overrides Sub RecalculateAmount_SaveRoundingItems(Items As List(Of ElvaLia.Documents.VATOverviewItem))
	End Sub

	Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(Items As List(Of ElvaLia.Documents.VATOverviewItem))
	End Sub

	Protected Overrides Sub RecalculateAmount_SaveAmounts()
	End Sub
End Class


Public Class InternalOrderItem : Inherits OrderItem : Implements IInternalOrderItem
	Public Sub New(ByVal ID As Integer)
		MyBase.New(ID)
	End Sub


	Public Class CreateParams

	End Class

	Public Class CreateResult
        Property ID As Integer = -1
	End Class

	Public Class LoadParams

	End Class

End Class


End Namespace
