' Loads release items for a batch of IDs and can also attach their transport prepare items.
' ProcessInternal first creates an empty ReleaseItem for each requested ID. It then runs one query
' that joins the release table against a bulk-loaded table of those IDs, and copies each row's
' columns onto the matching item. If the load options ask for it, GetTransportPrepareItems is then
' queued and run, and it hangs each child item on its parent by release item ID. Errors are
' logged, not rethrown.
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices


Namespace Documents.Orders.Customer
  Public Class ReleaseItemList
    Inherits DocumentItemList(Of ReleaseItem, ReleaseItem.LoadParams)

    ''' <summary>
    ''' Without explicit options a default LoadParams is used, so optional extras follow its
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal IDs As List(Of Integer))
      Me.IDs = IDs
      Options = New ReleaseItem.LoadParams
    End Sub
    Public Sub New(ByVal IDs As List(Of Integer), p As ReleaseItem.LoadParams)
      Me.IDs = IDs
      Options = p
    End Sub

    ''' <summary>
    ''' The order of steps matters: the reader loop and the queued actions only fill entries that
    ''' already exist, so every entry must be added before the query runs.
    ''' </summary>
    Protected Overrides Sub ProcessInternal()
      Try
        For Each iID In Me.IDs
          ' Every requested ID gets an entry before any data is read, so an ID with no database
          ' row still appears in the list with its freshly constructed values.
          Dim ri As New ReleaseItem(iID)
          Me.TryAdd(iID, ri)
        Next

        Using c = New SQLCommand
          Dim q As Query

          q = New Query
          q.Append("	SELECT		OBJEDNAVKY_Polozky_Release.ID													ID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDStredisko											SystemBranchID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDSklad												WarehouseID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDObjednavka											OrderID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDPolozka											OrderItemID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDDoprava											TransportServiceID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IsInternal											IsInterbranch,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDPartner											PartnerID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDPrijemce											PartnerBranchID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.SeparatedOrderID										SeparatedOrderID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.DateReleased											ReleasedDate,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDUserRelease										ReleasedUserID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.ReleaseGUID											ReleaseGUID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.ReleaseSessionID										ReleaseSessionID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.Page													Page,")
          q.Append("				OBJEDNAVKY_Polozky_Release.DateCommited											CommittedDate,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDUserCommit											CommittedUserID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDSkupina											CatalogItemID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDProdukt											CatalogSubItemID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDSkladKarta											StockSubItemID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.Mnozstvi												Quantity,")
          q.Append("				OBJEDNAVKY_Polozky_Release.ClosedQty											QuantityClosed,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDWhsLocationPrimary									PrimaryLocationID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.WhsLocationPrimary									PrimaryLocationName,")
          q.Append("				OBJEDNAVKY_Polozky_Release.WhsLocation											OtherLocationName,")
          q.Append("				OBJEDNAVKY_Polozky_Release.WhsSector											SectorName,")
          q.Append("				OBJEDNAVKY_Polozky_Release.WhsLine												RowName,")
          q.Append("				OBJEDNAVKY_Polozky_Release.ExpeditionStatus										ExpeditionStatus,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDUserExpeditionStatusChange							ExpeditionStatusChangesUserID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.FinalDocumentSeparate								FinalDocumentSeparate,")
          q.Append("				OBJEDNAVKY_Polozky_Release.FinalDocumentType									FinalDocumentType,")
          q.Append("				OBJEDNAVKY_Polozky_Release.DateExpeditionStarted								ExpeditionStartedDate,")
          q.Append("				OBJEDNAVKY_Polozky_Release.IDUserExpeditionStarted								ExpeditionStartedUserID,")
          q.Append("				OBJEDNAVKY_Polozky_Release.QuantityExpeditionStarted							ExpeditionStartedQuantity ")
          ' The keys go to the server as a bulk one-column table whose name is spliced into the
          ' FROM clause. The LEFT JOIN keeps one row per key even when no release row exists. Each
          ' alias above must match a name read in the loop below.
          q.Append("	FROM		(SELECT ID FROM " + c.Bulk.Add1ColumnTable("IDs", "ID", Me.Keys.ToList) + ") IDs  ")
          q.Append("	LEFT JOIN	OBJEDNAVKY_Polozky_Release		with (nolock)	ON	OBJEDNAVKY_Polozky_Release.ID = IDs.ID ")

          c.CommandText = q.Text

          ' Example: for keys 5 and 9 where only 5 exists, the row for key 9 has a NULL ID, falls
          ' back to -1 and fails the > 0 test, so item 9 stays unfilled.
          While c.Read
            Dim iID As Integer = c.ReadInt32("ID", -1)
            If iID > 0 AndAlso Me.ContainsKey(iID) Then
              Dim i As ReleaseItem = Me(iID)

              i.SystemBranchID = c.ReadInt32("SystemBranchID")
              i.WarehouseID = c.ReadInt32("WarehouseID")
              i.OrderID = c.ReadInt32("OrderID")
              i.OrderItemID = c.ReadInt32("OrderItemID")
              i.TransportServiceID = c.ReadInt32("TransportServiceID")
              i.IsInterbranch = c.ReadBoolean("IsInterbranch")
              i.PartnerID = c.ReadInt32("PartnerID")
              i.PartnerBranchID = c.ReadInt32("PartnerBranchID")
              i.SeparatedOrderID = c.ReadInt32("SeparatedOrderID")
              ' Date columns pass Nothing as the fallback value for NULL.
              i.ReleasedDate = c.ReadDateTime("ReleasedDate", Nothing)
              i.ReleasedUserID = c.ReadInt32("ReleasedUserID")
              i.ReleaseGUID = c.ReadString("ReleaseGUID")
              i.ReleaseSessionID = c.ReadInt32("ReleaseSessionID")
              i.Page = c.ReadInt32("Page")
              i.CommittedDate = c.ReadDateTime("CommittedDate", Nothing)
              i.CommittedUserID = c.ReadInt32("CommittedUserID")
              i.CatalogItemID = c.ReadInt32("CatalogItemID")
              i.CatalogSubItemID = c.ReadInt32("CatalogSubItemID")
              i.StockSubItemID = c.ReadInt32("StockSubItemID")
              i.Quantity = c.ReadDouble("Quantity")
              i.QuantityClosed = c.ReadDouble("QuantityClosed")
              i.PrimaryLocationID = c.ReadInt32("PrimaryLocationID")
              i.PrimaryLocationName = c.ReadString("PrimaryLocationName")
              i.OtherLocationName = c.ReadString("OtherLocationName")
              i.SectorName = c.ReadString("SectorName")
              i.RowName = c.ReadString("RowName")
              i.ExpeditionStatus = c.ReadInt32("ExpeditionStatus")
              i.ExpeditionStatusChangesUserID = c.ReadInt32("ExpeditionStatusChangesUserID")
              i.FinalDocumentSeparate = c.ReadBoolean("FinalDocumentSeparate")
              ' CType turns the stored integer into the enum without checking that it is a defined
              ' member, so an unknown code is kept as a bare numeric value.
              i.FinalDocumentType = CType(c.ReadInt32("FinalDocumentType"), OrderFinalDocumentType)
              i.ExpeditionStartedDate = c.ReadDateTime("ExpeditionStartedDate", Nothing)
              i.ExpeditionStartedUserID = c.ReadInt32("ExpeditionStartedUserID")
              i.ExpeditionStartedQuantity = c.ReadDouble("ExpeditionStartedQuantity")
            End If
          End While
        End Using

        ' The child load is queued only when requested. RunActions runs after the reader loop, so
        ' every parent entry is already filled when its children are attached.
        If Options.IncludeTransportPrepareItems Then AddAction(Sub() GetTransportPrepareItems(), NameOf(GetTransportPrepareItems))
        RunActions()

      Catch ex As Exception
        ' Any failure is logged and swallowed, so a caller may get a partly filled list with no
        ' exception.
        Logger.LogEx(ex, MethodBase.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Finds the transport prepare item IDs for all current keys and loads them as one list, using
    ''' the nested parameters from Options. It then adds each child to its parent's
    ''' TransportPrepareItems, keyed by the child's own ID.
    ''' </summary>
    Public Sub GetTransportPrepareItems()
      Try
        Dim tppIDs = TransportPrepareItem.GetIDsByReleaseItemIDs(Me.Keys.ToList)
        Dim tppl As New Ixleza.ERP.Documents.Orders.Customer.TransportPrepareItemList(tppIDs, Options.TransportPrepareItemsParams)
        tppl.Process()
        For Each tppi In tppl.Values
          ' Each child is routed by its ReleaseItemID, which must already be a key of this list.
          Me(tppi.ReleaseItemID).TransportPrepareItems.Add(tppi.ID, tppi)
        Next
      Catch ex As Exception
        ' Errors are logged and not passed on, so a failure can leave children partly attached.
        Logger.LogEx(ex, MethodBase.GetCurrentMethod)
      End Try
    End Sub

  End Class
End Namespace
