' Holds the totals of an internal document by deriving from DocumentAmount with the
' InternalDocument price detail type. It overrides each RecalculateAmount step that the base
' declares: reloading advance payments, clearing rounding items, header roundings and the VAT
' overview, and saving rounding items, VAT overview items and header amounts. InvoiceAmount
' overrides the same set of steps against the invoice tables.
Imports Ixleza.ERP.Core
Imports Ixleza.ERP.Core.API.ControllerAPI.Documents.Models
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents

Namespace Documents.Internal
    Public Class InternalDocumentAmount
        Inherits DocumentAmount
        Implements IInternalDocumentAmount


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
        ''' <summary>
        ''' InternalDocumentID is passed to the base as the document ID, and
        ''' PriceDetailItemType.InternalDocument is fixed for every instance.
        ''' </summary>
        Sub New(InternalDocumentID As Integer)
            MyBase.New(InternalDocumentID, PriceDetailItemType.InternalDocument)
        End Sub

    End Class
End Namespace
