Imports Ixleza.ERP.Core
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents

Namespace Documents.Internal
    ''' <summary>
    ''' Amount for offsetting documents. Unlike the internal and factoring amounts, it implements no
    ''' interface of its own.
    ''' </summary>
    Public Class OffsettingAmount
        Inherits DocumentAmount

        ''' <summary>
        ''' Only the offsetting document's ID comes from the caller, and the item type is always
        ''' Offsetting, so every instance of this class is bound to that one price detail item type
        ''' whatever ID it is given.
        ''' </summary>
        Sub New(OffsettingID As Integer)
            MyBase.New(OffsettingID, PriceDetailItemType.Offsetting)
        End Sub


#Region "Override"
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

        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(Items As List(Of VATOverviewItem))
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(Items As List(Of VATOverviewItem))
            Throw New NotImplementedException()
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveAmounts()
            Throw New NotImplementedException()
        End Sub

#End Region

    End Class
End Namespace
