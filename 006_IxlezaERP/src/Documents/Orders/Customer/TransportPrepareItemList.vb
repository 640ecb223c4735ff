' Loads transport-prepare rows for a given list of IDs into a keyed collection of
' TransportPrepareItem objects. The constructors store the IDs and load options. ProcessInternal
' then runs in two passes. First it adds an item for every ID. Then it runs one query over all
' keys and copies each returned row's columns onto the matching item. Because items exist before
' the read, an ID with no database row stays in the collection with only what its constructor set.
Imports Ixleza.ERP.Database

Namespace Documents.Orders.Customer

''' <summary>Kolekcia položiek objednávky určená k prepareu</summary>
Public Class TransportPrepareItemList
	Inherits DocumentItemList(Of TransportPrepareItem, TransportPrepareItem.LoadParams)

	''' <summary>
	''' With no options given, a default LoadParams is used, so Options is never left unset.
	''' </summary>
	Public Sub New(ByVal IDs As List(Of Integer))
		Me.IDs = IDs
		Options = New TransportPrepareItem.LoadParams()
	End Sub

	Public Sub New(ByVal IDs As List(Of Integer), ByVal p As TransportPrepareItem.LoadParams)
		Me.IDs = IDs
		Options = p
	End Sub

	''' <summary>
	''' Errors are logged and not rethrown, so a failure partway through leaves every item in place,
	''' with some filled and some not.
	''' </summary>
	Protected Overrides Sub ProcessInternal()
		Try
			' Adding every key first lets the later read fill existing items by key instead of
			' creating them.
			For Each k As Integer In IDs
				TryAdd(k, New TransportPrepareItem(k))
			Next

			Using C As New ElvaLia.SQLClient.SQLCommand
				'LOAD DATA
				Dim Q As New Database.Query
				Q.Append("	SELECT		OBJEDNAVKY_Polozky_TransportPrepare.ID										ID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.IDObjednavka							OrderID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.IDPolozkaObjednavky						OrderItemID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.IDPolozkaRelease						ReleaseItemID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.DateInserted							InsertedDate,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.IDUserInserted							InsertedUserID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.TerminalSN								InsertedTerminalSN,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.Mnozstvi								Quantity,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.QuantityInProgress						QuantityInProgress,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.HoldByTerminalSN						HoldByTerminalSN,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.ZoneID									ZoneID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.SkipLevel								SkipLevel,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.PreviousZoneID							PreviousZoneID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.DateCommited							CommittedDate,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.IDUserCommited							CommittedUserID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.WMSPathSegmentID						PathSegmentID,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.DoOrderPacking							DoOrderPacking,")
				Q.Append("				OBJEDNAVKY_Polozky_TransportPrepare.QuantityToPack							QuantityToPack ")
				' The key list is sent as a one-column table named IDs, so a single query covers
				' any number of keys without a long IN list.
				Q.Append("	FROM		(SELECT ID FROM " & C.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList) & ") IDs  ")
				' The LEFT JOIN returns one row per requested key. A key with no matching table
				' row comes back with a null ID column.
				Q.Append("	LEFT JOIN	OBJEDNAVKY_Polozky_TransportPrepare		with (nolock)	ON	OBJEDNAVKY_Polozky_TransportPrepare.ID = IDs.ID ")
				C.CommandText = Q.Text

				While (C.Read())
					' A null ID reads as the default -1, and the ID > 0 check skips it. For
					' example, for keys 7 and 9 where only 7 exists, only item 7 gets filled.
					Dim ID As Integer = C.ReadInt32("ID", -1)
					' ContainsKey keeps rows that don't match a prepared item from being written
					' anywhere.
					If (ID > 0 AndAlso ContainsKey(ID)) Then
						With Me.Item(ID)
							.OrderID = C.ReadInt32("OrderID")
							.OrderItemID = C.ReadInt32("OrderItemID")
							.ReleaseItemID = C.ReadInt32("ReleaseItemID")
							.InsertedDate = C.ReadDateTime("InsertedDate")
							.InsertedUserID = C.ReadInt32("InsertedUserID")
							.InsertedTerminalSN = C.ReadString("InsertedTerminalSN")
							.Quantity = C.ReadDouble("Quantity")
							.QuantityInProgress = C.ReadDouble("QuantityInProgress")
							.HoldByTerminalSN = C.ReadString("HoldByTerminalSN")
							.ZoneID = C.ReadInt32("ZoneID")
							.SkipLevel = C.ReadInt32("SkipLevel")
							.PreviousZoneID = C.ReadInt32("PreviousZoneID")
							.CommittedDate = C.ReadDateTime("CommittedDate")
							.CommittedUserID = C.ReadInt32("CommittedUserID")
							.PathSegmentID = C.ReadInt32("PathSegmentID")
							.DoOrderPacking = C.ReadBoolean("DoOrderPacking")
							.QuantityToPack = C.ReadDouble("QuantityToPack")
						End With
					End If
				End While

			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

End Class

End Namespace
