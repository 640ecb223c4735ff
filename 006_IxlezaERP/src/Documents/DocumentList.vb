' Abstract list of documents keyed by integer, with a helper that computes every document's totals
' from its items' amounts in one batch. GetAmounts collects each document's item amounts by
' document key and hands them to DocumentAmountList for processing. It then writes each result
' back to the document under the same key.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.General
Imports Ixleza.ERP.Errors

Namespace Documents
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class DocumentList(Of TDocument As IDocument(Of TDocument, TDocumentAmount, TDocumentItem),
                                          TDocumentLoadParams,
                                          TDocumentAmount As IDocumentAmount,
                                          TDocumentItem As IDocumentItem) : Inherits ParallelList(Of Integer, TDocument)
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Properties"
    <Browsable(False)>
    Public Property IDs As List(Of Integer) = Nothing
    Public Property Options As TDocumentLoadParams = Nothing
#End Region
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Functions"
    ''' <summary>
    ''' Errors are logged and swallowed, so a failure can leave some or all documents without
    ''' updated amounts.
    ''' </summary>
    Protected Sub GetAmounts(ByVal PriceItemType As PriceDetailItemType, ByVal IncludeTemporaryPayments As Boolean)
        Try
            Dim Amounts As New Dictionary(Of Integer, List(Of IDocumentItemAmount))

            For Each Document In Me
                Dim CurrentItems As New List(Of IDocumentItemAmount)
                For Each Item As TDocumentItem In Document.Value.Items
                    ' DirectCast throws if an item's Amount does not implement
                    ' IDocumentItemAmount; the catch below then ends the whole pass.
                    CurrentItems.Add(DirectCast(Item.Amount, IDocumentItemAmount))
                Next
                ' Dictionary.Add throws on a repeated key. A document with no items still gets an
                ' entry, with an empty list.
                Amounts.Add(Document.Key, CurrentItems)
            Next

            Dim DocumentAmounts As New DocumentAmountList(Of TDocumentAmount)(Amounts, PriceItemType, IncludeTemporaryPayments)
            DocumentAmounts.Process()

            For Each Amount In DocumentAmounts
                ' The indexer looks up each document by the key it was grouped under, linking the
                ' results back to the right document.
                Me(Amount.Key).Amount = Amount.Value
            Next

        Catch ex As Exception
            Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region
End Class
End Namespace
