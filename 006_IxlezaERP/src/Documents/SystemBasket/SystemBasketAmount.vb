' Holds the amounts for a system basket at one price level, where the constructor maps
' PriceLevels.Customer to SystemBasket and every other level to SystemBasketSubcustomer.
Imports Ixleza.ElvaLia.Documents

Namespace Documents.SystemBasket

    Public Class SystemBasketAmount
        Inherits ERP.Documents.DocumentAmount
        Implements ISystemBasketAmount


#Region " Constructors "

        Public Sub New(ByVal PriceLevel As PriceLevels)
            MyBase.New(-1, If(PriceLevel = PriceLevels.Customer, PriceDetailItemType.SystemBasket, PriceDetailItemType.SystemBasketSubcustomer))
        End Sub

#End Region

        ''' <summary>
        ''' Every recalculation hook below has an empty body, so reloading, clearing roundings or
        ''' the VAT overview, and saving roundings, VAT items or amounts do nothing for this type.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
        End Sub
        Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
        End Sub
        Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
        End Sub
        Protected Overrides Sub RecalculateAmount_ClearVATOverview()
        End Sub
        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(ByVal Items As List(Of VATOverviewItem))
        End Sub
        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(ByVal Items As List(Of VATOverviewItem))
        End Sub
        Protected Overrides Sub RecalculateAmount_SaveAmounts()
        End Sub
    End Class

End Namespace
