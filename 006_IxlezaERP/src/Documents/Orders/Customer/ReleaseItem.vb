' Represents one release row of a customer order item and finds release IDs by order item. The
' shared lookup sends the given order item IDs to SQL as a one-column bulk table and returns the
' matching IDs from OBJEDNAVKY_Polozky_Release. The nested LoadParams carries the language and
' whether transport prepare items should be loaded.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia

Namespace Documents.Orders.Customer

    Public Class ReleaseItem
        Inherits DocumentItem

        ''' <summary>
        ''' Integer IDs default to -1, dates to Nothing and strings to "", so an instance built with
        ''' New(ID) keeps these values until it is filled.
        ''' </summary>
        Public Property SystemBranchID As Integer = -1
        Public Property WarehouseID As Integer = -1
        Public Property OrderID As Integer = -1
        Public Property OrderItemID As Integer = -1
        Public Property TransportServiceID As Integer = -1
        Public Property IsInterbranch As Boolean = False
        Public Property PartnerID As Integer = -1
        Public Property PartnerBranchID As Integer = -1
        Public Property SeparatedOrderID As Integer = -1
        Public Property ReleasedDate As Date = Nothing
        Public Property ReleasedUserID As Integer = -1
        Public Property ReleaseGUID As String = ""
        Public Property ReleaseSessionID As Integer = -1
        Public Property Page As Integer = 0
        Public Property CommittedDate As Date = Nothing
        Public Property CommittedUserID As Integer = -1
        Public Property CatalogItemID As Integer = -1
        Public Property CatalogSubItemID As Integer = -1
        Public Property StockSubItemID As Integer = -1
        Public Property Quantity As Double = 0
        Public Property QuantityClosed As Double = 0
        Public Property PrimaryLocationID As Integer = -1
        Public Property PrimaryLocationName As String = ""
        Public Property OtherLocationName As String = ""
        Public Property SectorName As String = ""
        Public Property RowName As String = ""
        Public Property ExpeditionStatus As Integer = -1
        Public Property ExpeditionStatusChangesUserID As Integer = -1
        Public Property FinalDocumentSeparate As Boolean = False
        Public Property FinalDocumentType As OrderFinalDocumentType = OrderFinalDocumentType._default
        Public Property ExpeditionStartedDate As Date = Nothing
        Public Property ExpeditionStartedUserID As Integer = -1
        Public Property ExpeditionStartedQuantity As Double = 0

        ''' <summary>
        ''' Starts as an empty dictionary on each instance, so code can add entries without first
        ''' checking it for Nothing.
        ''' </summary>
        Public Property TransportPrepareItems As New Dictionary(Of Integer, TransportPrepareItem)

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

        Public Shared Function GetIDsByOrderItemID(OrderItemID As Integer) As List(Of Integer)
            ' Wraps the single ID in a one-element list, so single and batch lookups share one
            ' query and one error path.
            Return GetIDsByOrderItemIDs(New List(Of Integer)({OrderItemID}))
        End Function

        Public Shared Function GetIDsByOrderItemIDs(OrderItemIDs As List(Of Integer)) As List(Of Integer)
            Try
                Using C As New ElvaLia.SQLClient.SQLCommand
                    Dim Q As New Query()
                    Q.Append("	SELECT		ID ")
                    ' With nolock, the read takes no shared locks and may return rows from
                    ' transactions that are not yet committed.
                    Q.Append("	FROM		OBJEDNAVKY_Polozky_Release		with (nolock) ")
                    ' The IDs go in as a bulk table, not as values joined into the SQL text, so
                    ' the list length does not change the statement.
                    Q.Append("	WHERE		IDPolozka IN (SELECT ID FROM " & C.Bulk.Add1ColumnTable("IDs", "ID", OrderItemIDs) & ") ")
                    C.CommandText = Q.Text
                    Return C.ExecuteList()
                End Using
            Catch ex As Exception
                ' Any exception is logged and an empty list is returned, so callers cannot tell a
                ' failure from an item with no releases.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return New List(Of Integer)
            End Try
        End Function

        ''' <summary>
        ''' Load Parameters
        ''' </summary>
        Public Class LoadParams
            Public Sub New()
                ' Uses the session language and keeps the other defaults: no transport prepare
                ' items and default parameters for them.
                Lang = Session.Info.Language
            End Sub

            Public Sub New(Lang As Languages, IncludeTransportPrepareItems As Boolean)
                Me.Lang = Lang
                Me.IncludeTransportPrepareItems = IncludeTransportPrepareItems
                ' Replaces the default TransportPrepareItemsParams with parameters that use the
                ' same language as this object.
                TransportPrepareItemsParams = New TransportPrepareItem.LoadParams(Lang)
            End Sub

            Public Property Lang As Languages = Languages._NA
            Public Property IncludeTransportPrepareItems As Boolean = False
            Public Property TransportPrepareItemsParams As New TransportPrepareItem.LoadParams

        End Class

    End Class

End Namespace
