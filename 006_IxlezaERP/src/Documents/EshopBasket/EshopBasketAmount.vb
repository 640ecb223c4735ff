Imports Ixleza.ElvaLia.Documents

Namespace Documents.EshopBasket

    ''' <summary>
    ''' Položka ceny je vždy konkrétní katalogový prvek (nikoliv skupina)
    ''' Protože v detailu může být uvedena jen jedna MJ, obsahuje toto množství. Default = 1
    ''' Položka má vždy zdrojovou položku z ceníku, ze kterého je zdroj
    ''' </summary>
    Public Class EshopBasketAmount
        Inherits DocumentAmount

        ''' <summary>
        ''' Only the Customer level maps to customer items; every other level becomes a subcustomer
        ''' item.
        ''' </summary>
        Public Sub New(PriceLevel As PriceLevels)
            MyBase.New(-1, If(PriceLevel = PriceLevels.Customer, PriceDetailItemType.EshopBasket, PriceDetailItemType.EshopBasketSubcustomer))
        End Sub

        ''' <summary>
        ''' All recalculation hooks are empty, so recalculating a basket amount reloads, clears and
        ''' saves nothing.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ReloadInAdvance()

        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingItems()

        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()

        End Sub

        Protected Overrides Sub RecalculateAmount_ClearVATOverview()

        End Sub

        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(Items As List(Of VATOverviewItem))

        End Sub

        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(Items As List(Of VATOverviewItem))

        End Sub

        Protected Overrides Sub RecalculateAmount_SaveAmounts()

        End Sub

    End Class

End Namespace
