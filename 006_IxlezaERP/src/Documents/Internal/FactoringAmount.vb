Imports Ixleza.ERP.Core
Imports Ixleza.ERP.Core.API.ControllerAPI.Documents.Models
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents

Namespace Documents.Internal
    ''' <summary>
    ''' Amount for factoring documents. Its price detail item type is Factoring, which tells it
    ''' apart from the internal and offsetting amounts.
    ''' </summary>
    Public Class FactoringAmount
        Inherits DocumentAmount
        Implements IFactoringAmount
        ''' <summary>
        ''' The caller passes only the factoring document's ID, and the price detail item type is
        ''' fixed here rather than taken as a parameter, so no FactoringAmount can be built for any
        ''' other item type.
        ''' </summary>
        Sub New(FactoringID As Integer)
            MyBase.New(FactoringID, PriceDetailItemType.Factoring)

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
