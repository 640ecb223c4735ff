Imports Ixleza.ElvaLia.Documents

Namespace Documents.DeliveryNotes.Issued

    ''' <summary>
    ''' The overrides below are empty on purpose, so the base recalculation skips the reload,
    ''' rounding, VAT-overview and amount-saving steps for issued delivery notes.
    ''' </summary>
    Public Class IssuedDeliveryNoteAmount
        Inherits DeliveryNoteAmount
        Implements IIssuedDeliveryNoteAmount

        ''' <summary>
        ''' Nova instance Ceny a částky vydaného dodacího listu
        ''' </summary>
        ''' <param name="IssuedDeliveryNoteID">ID vydaného dodacího listu</param>
        ''' <param name="PriceLevel">Cenová hladina</param>
        Public Sub New(ByVal IssuedDeliveryNoteID As Integer,
                       ByVal PriceLevel As PriceLevels)
            ' Only the Subcustomer level selects the subcustomer price item type; every other
            ' price level falls back to the plain issued delivery note type.
            MyBase.New(IssuedDeliveryNoteID, If(PriceLevel = PriceLevels.Subcustomer, PriceDetailItemType.IssuedDeliveryNoteSubcustomer, PriceDetailItemType.IssuedDeliveryNote))
        End Sub

        Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
            'Dodací listy se nenačítají v globálním přepočtu.
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
            'Vydané DL nemají položky s poslední hodnotou (taková hodnota se načítá do hlavičky)
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
            'Vydané DL neřeší zaokrouhlení mezisoučtů (nevykazujeí sazby DPH a platnosti)
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearVATOverview()
            'DL se nezobrazují v globálním přehledu sazeb
        End Sub

        ''' <summary>
        ''' Items are ignored, so a null or empty list is fine.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(ByVal Items As List(Of VATOverviewItem))
            'vydané DL neřeší zaokrouhlení mezisoučtů (nevykazujeí sazby DPH a platnosti)
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(ByVal Items As List(Of VATOverviewItem))
            'vydané DL se neukládají do seznamů v globálním přehledu sazeb (řeší se až u vyúčtování)
        End Sub

        ''' <summary>
        ''' Left empty so recalculation writes no amounts here, since the header holds them.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_SaveAmounts()
            'nemá význam, vydaný DL má stejné hodnoty jako hlavička (uloženo do hlavičky)
        End Sub

    End Class

End Namespace
