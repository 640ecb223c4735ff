' Builds, per transport, the packing labels that may go into a manifest draft, keyed first by
' transport ID and then by label ID. ProcessInternal reads the labels whose IDs Manifest supplies
' and merges the one-row-per-outbound-position result into one draft per label. It then optionally
' attaches open release items and label items, and finally swaps outbound position placeholders
' for loaded objects. Release items whose transport has no label bucket are gathered into a
' made-up label with ID -1. The release-ID constructor takes its warehouse and binding from one
' release row, runs ProcessInternal directly and then drops everything not compatible with that
' release's recipient.
Imports System.Reflection
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors.Logger
Imports Ixleza.ERP.Warehouse.OutboundPositions
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General

Namespace Transportation.PackingLabels

	''' <summary>
	''' The base key is a transport ID (ID_Doprava for labels, IDDOPRAVA for release items), and
	''' each value maps a label ID to its draft; every Fill method and the pruning step walk this
	''' two-level shape.
	''' </summary>
	Public Class PackingLabelForManifestDraftList
		Inherits ParallelList(Of Integer, SortedList(Of Integer, PackingLabelForManifestDraft))

#Disable Warning IDE1006 ' Naming Styles
		''' <summary>
		''' Shadows the base Options with this list's own Params; the Params constructor reads the
		''' session language at the moment this list is constructed.
		''' </summary>
		Public Overloads Property Options As New Params

		''' <summary>
		''' -1, _NA, All and 0 remain when a constructor does not set them; the release-ID
		''' constructor replaces WarehouseID and BindingID from the release row but leaves
		''' GeneratedFrom at _NA and CloseState at All.
		''' </summary>
		Public Property WarehouseID As Integer = -1
		Public Property GeneratedFrom As ManifestGeneratedFrom = ManifestGeneratedFrom._NA
		Public Property BindingID As Integer = -1
		Public Property CloseState As PackingLabelCloseStates = PackingLabelCloseStates.All
		Public Property NumberOfDaysBack As Integer = 0


		Public Property PackingLabelDraftsByTransport As New SortedList(Of Integer, PackingLabelForManifestDraft)

		''' <summary>
		''' Nothing is loaded here; ProcessInternal and GetReleaseItems read these filters when
		''' processing runs.
		''' </summary>
		Public Sub New(WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, CloseState As PackingLabelCloseStates, NumberOfDaysBack As Integer)
			Me.WarehouseID = WarehouseID
			Me.GeneratedFrom = GeneratedFrom
			Me.BindingID = BindingID
			Me.CloseState = CloseState
			Me.NumberOfDaysBack = NumberOfDaysBack
		End Sub
		''' <summary>
		''' Turns off picking info and label items, so only labels and their outbound positions
		''' load. The order matters: LoadDataByReleaseID must set WarehouseID and BindingID before
		''' ProcessInternal builds its ID list, and pruning can only run once the buckets exist.
		''' </summary>
		Public Sub New(ReleaseID As Integer)
			Options.IncludePickingInfo = False
			Options.IncludePackingLabelItems = False
			NumberOfDaysBack = Config.Global.Documents.Output.O.NumberOfDaysBackForPackingLabelsIntoManifest
			Dim tmpUniqueRecipient As UniqueRecipient = LoadDataByReleaseID(ReleaseID)
			ProcessInternal()
			GetOnlyPackingLabelsForReleaseItem(tmpUniqueRecipient)
		End Sub



		''' <summary>
		''' Rows come ordered by label ID, one per label and joined outbound position. A label with
		''' three positions gives three rows and one draft holding three position keys. An exception
		''' here is logged and the list keeps whatever was built so far.
		''' </summary>
		Protected Overrides Sub ProcessInternal()
			Try
				' The returned text is placed inside IN ( ) below, so it must be a valid ID list
				' or subquery for that clause.
				Dim str_PackingLabelIDs As String = Manifest.GetPackingLabelIDsSQLString(WarehouseID, GeneratedFrom, BindingID, NumberOfDaysBack, CloseState)

				Dim OutboundPositionIDs As New List(Of Integer)
				Dim TransportIDsBuff As New List(Of Integer)

				Using cmd As New SQLClient.SQLCommand
					Dim _query As New Query
					_query.Append("	SELECT		DOPRAVA_NakladoveListy.ID																			ID, ")
					_query.Append("				DOPRAVA_NakladoveListy.PackingLabelType																PackingLabelType, ")
					_query.Append("				DOPRAVA_NakladoveListy.WarehouseID																	WarehouseID, ")
					_query.Append("				DOPRAVA_NakladoveListy.ID_Doprava																	TransportID, ")
					_query.Append("				DOPRAVA_NakladoveListy.IsInterBranch																IsInterBranch, ")
					_query.Append("				DOPRAVA_NakladoveListy.ID_Partner																	PartnerID, ")
					_query.Append("				DOPRAVA_NakladoveListy.ID_Prijemce																	PartnerBranchID, ")
					_query.Append("				DOPRAVA_NakladoveListy.ID_Objednavka																SeparatedOrderID, ")
					_query.Append("				DOPRAVA_NakladoveListy.Ciselna_Rada																	Number, ")
					_query.Append("				DOPRAVA_NakladoveListy.IsClosed																		IsClosed, ")
					_query.Append("				isnull(SKLAD_CIS_OutboundPositions.ID, -1)															OutboundPositionID ")
					_query.Append("	FROM		DOPRAVA_NakladoveListy							With (NOLOCK) ")
					_query.Append("	LEFT JOIN	PROVOZOVNY_CIS_Sklady							With (NOLOCK)	ON	PROVOZOVNY_CIS_Sklady.ID = DOPRAVA_NakladoveListy.WarehouseID ")
					_query.Append("	LEFT JOIN	DOPRAVA_NakladoveListy_OutboundPositions		With (NOLOCK)	ON	DOPRAVA_NakladoveListy_OutboundPositions.PackingLabelID = DOPRAVA_NakladoveListy.ID ")
					_query.Append("	LEFT JOIN	SKLAD_CIS_OutboundPositions						With (NOLOCK)	ON	SKLAD_CIS_OutboundPositions.ID = DOPRAVA_NakladoveListy_OutboundPositions.OutboundPositionID ")
					_query.Append("	WHERE		DOPRAVA_NakladoveListy.ID IN ( " & str_PackingLabelIDs & ") ")
					_query.Append("	ORDER BY	DOPRAVA_NakladoveListy.ID ASC ")
					cmd.CommandText = _query.Text
					While cmd.Read
						Dim IDDoprava As Integer = cmd.ReadInt32("TransportID")
						' Makes sure a bucket exists for this transport before the lookups below
						' index into it.
						TryAdd(IDDoprava, New SortedList(Of Integer, PackingLabelForManifestDraft))

						Dim ID As Integer = cmd.ReadInt32("ID")
						' IsClosed is read as an integer, so only a stored 1 counts as closed.
						Dim tmp As New PackingLabelForManifestDraft(ID) With {
							.PackageType = cmd.ReadEnum(Of PackingLabelType)("PackingLabelType"),
							.UniqueRecipient = New UniqueRecipient(cmd.ReadInt32("WarehouseID"),
																   cmd.ReadInt32("TransportID"),
																   cmd.ReadBoolean("IsInterBranch"),
																   cmd.ReadInt32("PartnerID"),
																   cmd.ReadInt32("PartnerBranchID"),
																   cmd.ReadInt32("SeparatedOrderID")),
							.Number = cmd.ReadString("Number"),
							.IsClosed = (cmd.ReadInt32("IsClosed") = 1)
							}
						' A label repeats once per joined outbound position, so a repeat reuses the first one.
						If Me(IDDoprava).ContainsKey(tmp.ID) Then tmp = Me(IDDoprava)(tmp.ID) Else Me(IDDoprava).Add(tmp.ID, tmp)


						Dim tmpOutPosID As Integer = cmd.ReadInt32("OutboundPositionID")
						' OutboundPositionID is -1 when the left join found no position, so only
						' real positions are recorded; each stays Nothing until
						' FillOutboundPositions fills it.
						If tmpOutPosID > 0 Then
							If Not tmp.OutboundPositions.ContainsKey(tmpOutPosID) Then
								tmp.OutboundPositions.Add(tmpOutPosID, Nothing)
							End If
							' The flat ID list is kept distinct, so OutboundPosition.Load gets
							' each ID once even when several labels share a position.
							If Not OutboundPositionIDs.Contains(tmpOutPosID) Then
								OutboundPositionIDs.Add(tmpOutPosID)
							End If
						End If

						If Not TransportIDsBuff.Contains(tmp.UniqueRecipient.TransportID) Then
							TransportIDsBuff.Add(tmp.UniqueRecipient.TransportID)
						End If
					End While
				End Using

				RunActions()

				' Picking info may add buckets that hold an ID -1 big-pack draft;
				' FillOutboundPositions later finds no position keys on those drafts.
				If Options.IncludePickingInfo Then
					FillPickingInfo(WarehouseID, GeneratedFrom, BindingID)
				End If
				If Options.IncludePackingLabelItems Then
					FillPackingLabelItems()
				End If
				FillOutboundPositions(OutboundPositionIDs)
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Loads all collected positions in one call, then writes each into the placeholder slot of
		''' every label that references it. If the loaded dictionary lacks an ID, the indexer throws
		''' KeyNotFoundException, the exception is logged, and the slots not yet reached stay
		''' Nothing.
		''' </summary>
		Private Sub FillOutboundPositions(OutboundPositionIDs As List(Of Integer))
			Try
				Dim tmpOutpPosList As Dictionary(Of Integer, OutboundPosition) = OutboundPosition.Load(OutboundPositionIDs)
				For Each tmpTransportPackingLabels In Values
					For Each tmpPackingLabel In tmpTransportPackingLabels.Values
						' Keys are copied with ToList, so the loop does not walk the live key
						' collection while values are being set through the indexer.
						For Each tmpOutboundPositionID As Integer In tmpPackingLabel.OutboundPositions.Keys.ToList
							tmpPackingLabel.OutboundPositions(tmpOutboundPositionID) = tmpOutpPosList(tmpOutboundPositionID)
						Next
					Next
				Next
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Sub


		Private Sub FillPickingInfo(WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer)
			Try
				'---------- Get ReleaseItems
				Dim tmpReleaseItems As SortedList(Of Integer, OrderItemForManifestDraft) = GetReleaseItems(WarehouseID, GeneratedFrom, BindingID)

				'---------- Fill Items into Packing Labels
				FillItemsToPackingLabelForManifestDraft(tmpReleaseItems)
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Sub
		''' <summary>
		''' Returns open release items for the warehouse, keyed by release item ID, each carrying
		''' only its recipient. On error it logs and returns an empty list, so FillPickingInfo then
		''' adds nothing.
		''' </summary>
		Private Function GetReleaseItems(WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer) As SortedList(Of Integer, OrderItemForManifestDraft)
			Try
				Dim _optTST As New TransportServiceList.Params With {.IncludeTransports = True}
				Dim tmpList = New TransportServiceList(TransportServiceList.GetAllTransportServiceIDs, _optTST)
				tmpList.Process(False)

				Dim str_JoinTransports As String = ""
				Dim str_WhereCondition As String = ""
				' _NA adds no join and no condition, so every open release item in the warehouse
				' is returned. Transport filters by one transport list entry and
				' TransportParentGroup by one parent group, both reached from the release's
				' IDDoprava through the transport group table.
				Select Case GeneratedFrom
					Case ManifestGeneratedFrom._NA
					Case ManifestGeneratedFrom.Transport
						str_JoinTransports =
							vbNewLine & "LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav						with (nolock)	ON DOPRAVA_CIS_SkupinyDoprav.ID = OBJEDNAVKY_Polozky_Release.IDDoprava " &
							vbNewLine & "LEFT JOIN	DOPRAVA_CIS_SeznamDoprav						with (nolock)	ON DOPRAVA_CIS_SeznamDoprav.SkupinaID = DOPRAVA_CIS_SkupinyDoprav.ID "
						str_WhereCondition = vbTab & "AND DOPRAVA_CIS_SeznamDoprav.ID = " & BindingID & " "
					Case ManifestGeneratedFrom.TransportParentGroup
						str_JoinTransports =
							vbNewLine & "LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav						with (nolock)	ON DOPRAVA_CIS_SkupinyDoprav.ID = OBJEDNAVKY_Polozky_Release.IDDoprava " &
							vbNewLine & "LEFT JOIN	DOPRAVA_TransportServiceInTransportParentGroup	with (nolock)	ON DOPRAVA_TransportServiceInTransportParentGroup.TransportServiceID = DOPRAVA_CIS_SkupinyDoprav.ID " &
							vbNewLine & "LEFT JOIN	DOPRAVA_CIS_ParentGroups						with (nolock)	ON DOPRAVA_CIS_ParentGroups.ID = DOPRAVA_TransportServiceInTransportParentGroup.TransportParentGroupID "
						str_WhereCondition = "AND DOPRAVA_CIS_ParentGroups.ID = " & BindingID & " "
				End Select

				Using cmd As New SQLClient.SQLCommand
					Dim _query1 As New Query

					' The inner query picks release items that are still open: released quantity
					' above zero, tied to an order, not fully closed, and the order item still has
					' remaining quantity.
					_query1.Append("	SELECT		OBJEDNAVKY_Polozky_Release.ID ")
					_query1.Append("	FROM		OBJEDNAVKY_Polozky_Release		with (nolock)  ")
					_query1.Append("	LEFT JOIN	OBJEDNAVKY_Polozky				with (nolock)	ON	OBJEDNAVKY_Polozky.ID = OBJEDNAVKY_Polozky_Release.IDPOLOZKA ")
					_query1.Append("			" & str_JoinTransports)
					_query1.Append("	WHERE		OBJEDNAVKY_Polozky_Release.IDSklad = " & WarehouseID & " ")
					_query1.Append("			AND OBJEDNAVKY_Polozky_Release.Mnozstvi > 0 ")
					_query1.Append("			AND OBJEDNAVKY_Polozky_Release.IDOBJEDNAVKA is not null ")
					_query1.Append("			AND OBJEDNAVKY_Polozky_Release.Mnozstvi <> OBJEDNAVKY_Polozky_Release.ClosedQty ")
					_query1.Append("			AND OBJEDNAVKY_Polozky.CF_CS_RemainingQTY > 0 ")
					_query1.Append("			" & str_WhereCondition)

					Dim _query As New Query
					' Also sums preparation quantities per release item, split by whether a
					' terminal holds the row; the loop below reads only the ID and the recipient
					' columns.
					_query.Append("	SELECT		OBJEDNAVKY_Polozky_Release.IDDOPRAVA																TransportServiceID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IsInternal																IsInterbranch, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.ID																		ReleaseItemID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IDPartner																PartnerID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IDPrijemce																PartnerBranchID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.SeparatedOrderID															SeparatedOrderID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IDPolozka																OrderItemID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IDPolozka																ItemID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IDSKLAD																	WarehouseID, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.IDPOLOZKA																IDPOLOZKA, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.WHSSECTOR																Sector, ")
					_query.Append("				CASE WHEN OBJEDNAVKY_Polozky_Release.DATECOMMITED IS NULL THEN 0 ELSE 1 END							IsCommitted, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.DATECOMMITED																DateCommitted, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.MNOZSTVI																	QuantityReleased, ")
					_query.Append("				isnull(TransportPrepare.QuantityNotStarted, 0)														QuantityNotStarted, ")
					_query.Append("				isnull(TransportPrepare.QuantityInProgress, 0)														QuantityInProgress, ")
					_query.Append("				isnull(TransportPrepare.QuantityPrepared, 0)														QuantityPrepared ")
					_query.Append("	FROM		OBJEDNAVKY_Polozky_Release				with (nolock) ")
					_query.Append("	LEFT JOIN	(	SELECT		IDPolozkaRelease, ")
					_query.Append("								Sum(CASE WHEN isnull(OBJEDNAVKY_Polozky_TransportPrepare.HoldByTerminalSN, '') = '' THEN isnull(OBJEDNAVKY_Polozky_TransportPrepare.QuantityInProgress, 0) ELSE 0 END)	QuantityNotStarted, ")
					_query.Append("								Sum(CASE WHEN isnull(OBJEDNAVKY_Polozky_TransportPrepare.HoldByTerminalSN, '') = '' THEN 0 ELSE isnull(OBJEDNAVKY_Polozky_TransportPrepare.QuantityInProgress, 0) END)	QuantityInProgress, ")
					_query.Append("								sum(isnull(OBJEDNAVKY_Polozky_TransportPrepare.Mnozstvi, 0))	QuantityPrepared ")
					_query.Append("					FROM		OBJEDNAVKY_Polozky_TransportPrepare		with (nolock) ")
					_query.Append("					GROUP BY	IDPolozkaRelease ")
					_query.Append("				) TransportPrepare		ON	TransportPrepare.IDPolozkaRelease = OBJEDNAVKY_Polozky_Release.ID ")
					_query.Append("	WHERE		OBJEDNAVKY_Polozky_Release.ID IN (" & _query1.Text & ") ")
					_query.Append("	ORDER BY	OBJEDNAVKY_Polozky_Release.IDPOLOZKA, ")
					_query.Append("				OBJEDNAVKY_Polozky_Release.ID ")


					cmd.CommandText = _query.Text
					Dim tmpList_BigPack As New SortedList(Of Integer, OrderItemForManifestDraft)
					While cmd.Read
						Dim ReleaseItem As New OrderItemForManifestDraft(cmd.ReadInt32("ReleaseItemID"))
						ReleaseItem.UniqueRecipient = New UniqueRecipient(cmd.ReadInt32("WarehouseID"), cmd.ReadInt32("TransportServiceID"), cmd.ReadBoolean("IsInterBranch"), cmd.ReadInt32("PartnerID"), cmd.ReadInt32("PartnerBranchID"), cmd.ReadInt32("SeparatedOrderID"))
						' Each release ID appears once, because the grouped subquery gives one row
						' per release item, so Add does not meet a duplicate key.
						tmpList_BigPack.Add(ReleaseItem.ReleaseItemID, ReleaseItem)
					End While
					Return tmpList_BigPack
				End Using
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
				Return New SortedList(Of Integer, OrderItemForManifestDraft)
			End Try
		End Function
		''' <summary>
		''' An item whose transport already has a bucket goes into every compatible label there, so
		''' one item can sit on several labels. Otherwise a big pack with ID -1 and Number "---" is
		''' made from that item's recipient and becomes the bucket. Later items for that transport
		''' then take the first branch and join the big pack only if they are compatible with the
		''' first item's recipient. For example, with a big pack for partner 7, a second item for
		''' partner 9 is placed nowhere.
		''' </summary>
		Private Sub FillItemsToPackingLabelForManifestDraft(ReleaseItems As SortedList(Of Integer, OrderItemForManifestDraft))
			Try
				For Each ReleaseItem In ReleaseItems.Values
					If ContainsKey(ReleaseItem.UniqueRecipient.TransportID) Then
						Dim tmpPackingLabels As SortedList(Of Integer, PackingLabelForManifestDraft) = Item(ReleaseItem.UniqueRecipient.TransportID)
						For Each tmpPackingLabel In tmpPackingLabels.Values.ToList
							If UniqueRecipientsCompatibility(ReleaseItem.UniqueRecipient, tmpPackingLabel.UniqueRecipient) Then
								tmpPackingLabel.OrderItems.Add(ReleaseItem.ReleaseItemID, ReleaseItem)
							End If
						Next
					Else
						'---------- Create Big pack
						Dim tmpBigPack As New PackingLabelForManifestDraft(-1) With {
															.Number = "---",
															.UniqueRecipient = ReleaseItem.UniqueRecipient
															}
						tmpBigPack.OrderItems.Add(ReleaseItem.ReleaseItemID, ReleaseItem)

						Dim tmpBigList As New SortedList(Of Integer, PackingLabelForManifestDraft)
						tmpBigList.Add(tmpBigPack.ID, tmpBigPack)
						TryAdd(ReleaseItem.UniqueRecipient.TransportID, tmpBigList)
					End If
				Next
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Sub
		''' <summary>
		''' Warehouse and transport must both match. A label with PartnerID 0 or below accepts any
		''' recipient; otherwise the inter-branch flags must agree. Inter-branch then needs only the
		''' same partner, while other items also need the same branch and separated order. For
		''' example, a label for partner 5, branch 2, order 0 against an item for partner 5, branch
		''' 3 gives False. An exception logs and returns Nothing, which becomes False.
		''' </summary>
		Private Function UniqueRecipientsCompatibility(OrderItemUniqueRecipient As UniqueRecipient, PackingLabelUniqueRecipient As UniqueRecipient) As Boolean
			Try
				Dim IsPackingLabelForOrderItem As Boolean = False
				If PackingLabelUniqueRecipient.WarehouseID = OrderItemUniqueRecipient.WarehouseID And PackingLabelUniqueRecipient.TransportID = OrderItemUniqueRecipient.TransportID Then
					If PackingLabelUniqueRecipient.PartnerID <= 0 Then
						IsPackingLabelForOrderItem = True
					ElseIf OrderItemUniqueRecipient.IsInterBranch = PackingLabelUniqueRecipient.IsInterBranch Then
						Select Case OrderItemUniqueRecipient.IsInterBranch
							Case True
								If OrderItemUniqueRecipient.PartnerID = PackingLabelUniqueRecipient.PartnerID Then
									IsPackingLabelForOrderItem = True
								Else
									IsPackingLabelForOrderItem = False
								End If
							Case False
								If OrderItemUniqueRecipient.PartnerID = PackingLabelUniqueRecipient.PartnerID Then
									If OrderItemUniqueRecipient.PartnerBranchID = PackingLabelUniqueRecipient.PartnerBranchID And OrderItemUniqueRecipient.SeparatedOrderID = PackingLabelUniqueRecipient.SeparatedOrderID Then
										IsPackingLabelForOrderItem = True
									End If
								Else
									IsPackingLabelForOrderItem = False
								End If
						End Select
					Else
						IsPackingLabelForOrderItem = False
					End If
				Else
					IsPackingLabelForOrderItem = False
				End If
				Return IsPackingLabelForOrderItem
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Attaches each label item row only to a label already loaded under the same transport;
		''' rows for other transports or labels are skipped.
		''' </summary>
		Private Sub FillPackingLabelItems()
			Try
				Using tmpCmd As New SQLClient.SQLCommand
					tmpCmd.CommandText = PackingLabelItems.GetPackingLabelItemsSQLString(-1, -1, -1, True, True)
					While tmpCmd.Read
						Dim IDDoprava As Integer = tmpCmd.ReadInt32("TransportID")
						Dim IDNakladovyList As Integer = tmpCmd.ReadInt32("PackingLabelID")

						If ContainsKey(IDDoprava) Then
							If Item(IDDoprava).ContainsKey(IDNakladovyList) Then
								Dim TmpItem As New PackingLabelItemForManifestDraft(tmpCmd.ReadInt32("ID"))
								Item(IDDoprava).Item(IDNakladovyList).PackingLabelItems.Add(TmpItem.PackingLabelItemID, TmpItem)
							End If
						End If
					End While
				End Using
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Keeps only the bucket for the release's transport and, inside it, only labels compatible
		''' with the release's recipient. Both loops go over copied key lists because they remove
		''' entries while looping.
		''' </summary>
		Private Sub GetOnlyPackingLabelsForReleaseItem(ReleaseItemUniqueRecipient As UniqueRecipient)
			Try
				Dim IDList As List(Of Integer) = Keys.ToList
				For Each transportid As Integer In IDList
					If ReleaseItemUniqueRecipient.TransportID = transportid Then
						For Each id As Integer In Me(transportid).Keys.ToList
							If Not UniqueRecipientsCompatibility(ReleaseItemUniqueRecipient, Me(transportid).Item(id).UniqueRecipient) Then
								Me(transportid).Remove(id)
							End If
						Next
					Else
						' Every other transport's bucket is dropped whole.
						TryRemove(transportid, Nothing)
					End If
				Next
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Copies the release row's recipient and uses its transport ID as BindingID. If no row
		''' matches, the default UniqueRecipient is returned, and its WarehouseID and TransportID
		''' are still copied into the filters.
		''' </summary>
		Private Function LoadDataByReleaseID(ReleaseID As Integer) As UniqueRecipient
			Try
				Dim ReturnState As New UniqueRecipient
				Using tmpCmd As New SQLClient.SQLCommand
					tmpCmd.CommandText = "SELECT * FROM OBJEDNAVKY_Polozky_Release WHERE ID = " & ReleaseID
					While tmpCmd.Read
						' IsInternal is read as an integer here, so any nonzero value counts as
						' inter-branch.
						ReturnState = New UniqueRecipient(tmpCmd.ReadInt32("IDSKLAD"), tmpCmd.ReadInt32("IDDOPRAVA"), tmpCmd.ReadInt32("IsInternal") <> 0, tmpCmd.ReadInt32("IDPartner"), tmpCmd.ReadInt32("IDPrijemce"), tmpCmd.ReadInt32("SeparatedOrderID"))
					End While
				End Using

				WarehouseID = ReturnState.WarehouseID
				BindingID = ReturnState.TransportID
				Return ReturnState
			Catch ex As Exception
				LogEx(ex, MethodBase.GetCurrentMethod)
				Return New UniqueRecipient
			End Try
		End Function


		''' <summary>
		''' The two Include flags default to False, so a list built with the filter constructor
		''' loads neither picking info nor label items unless the caller sets them.
		''' </summary>
		Public Class Params
			Public Property Lang As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA
			Public Property IncludePickingInfo As Boolean = False
			Public Property IncludePackingLabelItems As Boolean = False

			Public Sub New()
				Lang = Session.Info.Language
			End Sub
		End Class
#Enable Warning IDE1006 ' Naming Styles
	End Class

End Namespace
