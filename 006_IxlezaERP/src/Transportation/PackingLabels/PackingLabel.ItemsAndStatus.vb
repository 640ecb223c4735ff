' Shared helpers for packing labels that read and change the DOPRAVA_NakladoveListy table and its
' Items and OutboundPositions tables. Each method opens its own SQLClient.SQLCommand in a Using
' block. Most of them log exceptions through Logger.LogEx and return a fallback value instead of
' throwing. InsertItemsIntoPackingLabel reads a document's lines and passes each one to
' InsertItemIntoPackingLabel, which merges quantities per label, order and catalog item. Manifest
' detachment, closing, archiving and activation are plain flag updates keyed on label IDs.
Imports System.Reflection
Imports Ixleza.ERP.Enums
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Entities
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Warehouse.OutboundPositions
Imports Ixleza.ElvaLia.Transportation

Namespace Transportation.PackingLabels
Partial Public Class PackingLabel
	Inherits UIBase(Of IPackingLabel)

	''' <summary>
	''' A zero or negative ID returns False without querying; a positive ID is checked through the
	''' list overload.
	''' </summary>
	Public Shared Function HasActiveItems(PackingLabelID As Integer) As Boolean
		If PackingLabelID > 0 Then Return HaveActiveItems(New List(Of Integer)({PackingLabelID}))
		Return False
	End Function

	''' <summary>
	''' An item counts as active while its ManifestID is zero or negative, so items detached by
	''' RemoveFromManifest become active again. An empty list returns False. Any failure returns
	''' True, so callers treat the labels as still having active items.
	''' </summary>
	Public Shared Function HaveActiveItems(PackingLabelIDs As List(Of Integer)) As Boolean
		Using SQL As New SQLClient.SQLCommand
			Try
				If PackingLabelIDs.Count = 0 Then Return False
				' The IDs are inlined as a comma list, so {5, 9} becomes "in (5,9)".
				SQL.CommandText = " 
	IF EXISTS(SELECT * FROM DOPRAVA_NakladoveListy_Items with (nolock) WHERE ManifestID <= 0 AND PackingLabelID in (" & String.Join(",", PackingLabelIDs) & ")) 
		SELECT 1 
	ELSE 
		SELECT 0 
	 "
				Return SQL.ScalarBoolean
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				Return True
			End Try
		End Using
	End Function

	''' <summary>
	''' Returns distinct order IDs on the label, highest first. Only orders whose
	''' Cislo_Objednavky_Odberatele is non-empty are kept. Because LEN of NULL is not above zero,
	''' items with no matching OBJEDNAVKY row are dropped despite the LEFT JOIN. A non-positive
	''' label ID or an error gives an empty list.
	''' </summary>
	Public Shared Function OrderIDs(PackingLabelID As Integer) As List(Of Integer)
		Using SQL As New SQLClient.SQLCommand
			Try
				If PackingLabelID <= 0 Then Return New List(Of Integer)
				SQL.CommandText = " 
	SELECT		DISTINCT OrderID as ID 
	FROM		DOPRAVA_NakladoveListy_Items with (nolock) 
  LEFT JOIN   OBJEDNAVKY with (nolock) ON OBJEDNAVKY.ID=DOPRAVA_NakladoveListy_Items.OrderID 
	WHERE		PackingLabelID = " & PackingLabelID & " 
	AND	OrderID > 0 AND LEN(OBJEDNAVKY.Cislo_Objednavky_Odberatele)>0  ORDER BY ID DESC"
				Return SQL.ExecuteList()
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				Return New List(Of Integer)
			End Try
		End Using
	End Function
	''' <summary>
	''' The document ID takes precedence over the ID_DodaciList value: when ID_Doklad is above -1,
	''' only document lines are read and the receipt branch is never reached. Lines without an order
	''' are returned as -1, so the list can contain -1. An ID of 0 passes the guard; only negatives
	''' are rejected up front.
	''' </summary>
	Public Shared ReadOnly Property Get_OrderIDs(IDNaklList As Integer) As List(Of Integer)
		Get
			Using SQL As New SQLClient.SQLCommand
				Try
					If IDNaklList < 0 Then Return New List(Of Integer)
					Dim IDDoklad = ID_Doklad(IDNaklList)
					Dim IDPrijemka = ID_DodaciList(IDNaklList)

					If IDDoklad > -1 Then
						SQL.CommandText = "SELECT DISTINCT isnull(ID_Objednavka,-1) as ID from DOKLADY_Polozky WITH (NOLOCK) WHERE ID_DOKLAD=" & IDDoklad
						Return SQL.ExecuteList
					End If

					If IDPrijemka > -1 Then
						SQL.CommandText = "SELECT DISTINCT isnull(ID_Objednavka,-1) as ID from DOKLADY_Polozky WITH (NOLOCK) WHERE ID_Prijemka=" & IDPrijemka
						Return SQL.ExecuteList
					End If

					Return New List(Of Integer)
				Catch ex As Exception
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
					Return New List(Of Integer)
				End Try
			End Using
		End Get
	End Property
	''' <summary>
	''' Returns True as soon as one linking row exists. There is no Try block here, so database
	''' errors reach the caller, unlike the neighbouring methods.
	''' </summary>
	Public Shared Function HasOutboundPosition(PackingLabelID As Integer) As Boolean
		Using SQL As New SQLClient.SQLCommand
			Dim Query As New Database.Query
			Query.Append("	SELECT		ID ")
			Query.Append("	FROM		DOPRAVA_NakladoveListy_OutboundPositions	with (nolock) ")
			Query.Append("	WHERE		PackingLabelID = @PackingLabelID ")
			SQL.AddParameter("PackingLabelID", SqlDbType.Int, PackingLabelID)
			SQL.CommandText = Query.Text
			If SQL.Read Then Return True
			Return False
		End Using
	End Function

	''' <summary>
	''' Reads only the first matching row. It returns -1 both when the label has no outbound
	''' position and when the query fails.
	''' </summary>
	Public Shared Function OutboundPositionID(PackingLabelID As Integer) As Integer
		Try
			Using SQL As New SQLClient.SQLCommand
				Dim Query As New Database.Query
				Query.Append("	SELECT		OutboundPositionID ")
				Query.Append("	FROM		DOPRAVA_NakladoveListy_OutboundPositions	with (nolock) ")
				Query.Append("	WHERE		PackingLabelID = @PackingLabelID ")
				SQL.AddParameter("PackingLabelID", SqlDbType.Int, PackingLabelID)
				SQL.CommandText = Query.Text
				If SQL.Read Then
					Return SQL.ReadInt32("OutboundPositionID")
				End If

				Return -1
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, MethodBase.GetCurrentMethod)
			Return -1
		End Try
	End Function

	''' <summary>
	''' When no link exists, -1 is passed straight to OutboundPosition.Load. A thrown exception
	''' instead yields a new OutboundPosition(-1).
	''' </summary>
	Public Shared Function OutboundPosition(PackingLabelID As Integer) As OutboundPosition
		Try
			Return OutboundPosition.Load(OutboundPositionID(PackingLabelID))
		Catch ex As Exception
			Logger.LogEx(ex, MethodBase.GetCurrentMethod)
			Return New OutboundPosition(-1)
		End Try
	End Function

	''' <summary>
	''' Both updates run in one batch and match on the given ManifestID. Only rows currently on that
	''' manifest are detached, so a label already moved to another manifest stays untouched. Setting
	''' -1 makes HaveActiveItems see the items as active.
	''' </summary>
	Public Shared Sub RemoveFromManifest(PackingLabelID As Integer, ManifestID As Integer)
		Using SQL As New SQLClient.SQLCommand
			Try
				If PackingLabelID <= 0 Or ManifestID <= 0 Then Return
				SQL.CommandText = " 
	UPDATE	DOPRAVA_NakladoveListy_Items 
	SET		ManifestID = -1 
	WHERE	PackingLabelID = " & PackingLabelID & " 
		AND ManifestID = " & ManifestID & " 
 	 
	UPDATE	DOPRAVA_NakladoveListy 
	SET		ManifestID = -1 
	WHERE	ID = " & PackingLabelID & " 
		AND ManifestID = " & ManifestID & " 
 	 "
				SQL.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' Write-only setter: True stores 1 and False stores 0 for a single label. Non-positive IDs are
	''' ignored.
	''' </summary>
	Public Shared WriteOnly Property IsClosed(PackingLabelID As Integer) As Boolean
		Set(value As Boolean)
			Using SQL As New SQLClient.SQLCommand
				Try
					If PackingLabelID <= 0 Then Return
					SQL.CommandText = " 
	UPDATE	DOPRAVA_NakladoveListy 
	SET		IsClosed = " & If(value, 1, 0) & " 
	WHERE	ID = " & PackingLabelID & " 
 	 "
					SQL.ExecuteNonQuery()
				Catch ex As Exception
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Set
	End Property

	''' <summary>
	''' The IDs are handed to the command through SQL.Bulk.Add1ColumnTable and selected from that
	''' table rather than inlined. An empty list returns without touching the database.
	''' </summary>
	Public Shared WriteOnly Property AreClosed(PackingLabelIDs As List(Of Integer)) As Boolean
		Set(value As Boolean)
			Using SQL As New SQLClient.SQLCommand
				Try
					If PackingLabelIDs.Count = 0 Then Return
					SQL.CommandText = " 
	UPDATE	DOPRAVA_NakladoveListy 
	SET		IsClosed = " & If(value, 1, 0) & " 
	WHERE	ID IN (SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", PackingLabelIDs) & ") 
 	 "
					SQL.ExecuteNonQuery()
				Catch ex As Exception
					Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Set
	End Property

	''' <summary>
	''' DocumentType picks the filter column: DeliveryNote uses ID_Prijemka and Document uses
	''' ID_Doklad. Any other type returns without changes. Only lines with ID_Typ = 1 whose product
	''' has a parent product are taken, and CatalogItemID is that parent's ID.
	''' </summary>
	Private Shared Sub InsertItemsIntoPackingLabel(PackingLabelID As Integer, DocumentID As Integer, DocumentType As DocumentTypeToCheck)
		Using SQL As New SQLClient.SQLCommand
			Try
				If PackingLabelID <= 0 Then Return
				If DocumentID <= 0 Then Return
				Dim Where As String = ""
				Select Case DocumentType
					Case DocumentTypeToCheck.DeliveryNote
						Where = "DOKLADY_Polozky.ID_Prijemka = " & DocumentID
					Case DocumentTypeToCheck.Document
						Where = "DOKLADY_Polozky.ID_Doklad = " & DocumentID
					Case Else
						Return
				End Select
				SQL.CommandText = "
	SELECT		isnull(DOKLADY_Polozky.ID_Objednavka, -1)		OrderID, 
				isnull(Skupina.ID, -1)							CatalogItemID, 
				isnull(DOKLADY_Polozky.Mnozstvi_Vydej, 0)		Quantity 
	FROM		DOKLADY_Polozky					with (nolock)	 
	LEFT JOIN	SKLAD_Produkty		Produkt		with (nolock)	ON	Produkt.ID = DOKLADY_Polozky.ID_Produkt 
	LEFT JOIN	SKLAD_Produkty		Skupina		with (nolock)	ON	Skupina.ID = Produkt.ID_Parent 
	WHERE		" & Where & " 
			AND	DOKLADY_Polozky.ID_Typ = 1 
			AND	Skupina.ID IS NOT NULL	"
				' Each row goes to InsertItemIntoPackingLabel, which catches and logs its own
				' errors, so one failed line does not stop the loop.
				While SQL.Read
					InsertItemIntoPackingLabel(PackingLabelID, SQL.Reader("OrderID").ToString.ToInt32(), SQL.Reader("CatalogItemID").ToString.ToInt32(), SQL.Reader("Quantity").ToString.ToDouble())
				End While
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' Upsert keyed on PackingLabelID, OrderID and CatalogItemID. An existing row gets the quantity
	''' added, so inserting 3 and then 2 leaves 5. Running the same document twice therefore adds
	''' its quantities twice. New rows record the current user and machine name as both creator and
	''' updater.
	''' </summary>
	Public Shared Sub InsertItemIntoPackingLabel(PackingLabelID As Integer, OrderID As Integer, CatalogItemID As Integer, Quantity As Double)
		Using SQL As New SQLClient.SQLCommand
			Try
				SQL.CommandText = "
	IF EXISTS	(	SELECT		* 
					FROM		DOPRAVA_NakladoveListy_Items	with (nolock) 
					WHERE		PackingLabelID = @PackingLabelID 
							AND OrderID  = @OrderID 
							AND CatalogItemID = @CatalogItemID 
				) 
		BEGIN 
			UPDATE		DOPRAVA_NakladoveListy_Items 
			SET			Quantity = Quantity + @Quantity, 
						UpdatedUserID = @UserID, 
						UpdatedDate = GetDate(), 
						UpdatedTerminalSN = @UpdatedTerminalSN 
			WHERE		PackingLabelID = @PackingLabelID 
					AND OrderID  = @OrderID 
					AND CatalogItemID = @CatalogItemID 
		END 
	ELSE 
		BEGIN 
			INSERT INTO		DOPRAVA_NakladoveListy_Items 
							(PackingLabelID, OrderID, CatalogItemID, Quantity, CreatedUserID, CreatedDate, UpdatedUserID, UpdatedDate, CreatedTerminalSN, UpdatedTerminalSN) 
			VALUES			(@PackingLabelID, @OrderID, @CatalogItemID, @Quantity, @UserID, GetDate(), @UserID, GetDate(), @CreatedTerminalSN, @UpdatedTerminalSN) 
		END	 "
				SQL.AddParameter("@PackingLabelID", SqlDbType.Int, PackingLabelID)
				SQL.AddParameter("@OrderID", SqlDbType.Int, OrderID)
				SQL.AddParameter("@CatalogItemID", SqlDbType.Int, CatalogItemID)
				' The Double quantity is sent as a SQL Decimal parameter.
				SQL.AddParameter("@Quantity", SqlDbType.Decimal, Quantity)
				SQL.AddParameter("@UserID", SqlDbType.Int, Session.Info.User.ID)
				SQL.AddParameter("@CreatedTerminalSN", SqlDbType.NVarChar, Session.Info.Machine.MachineName)
				SQL.AddParameter("@UpdatedTerminalSN", SqlDbType.NVarChar, Session.Info.Machine.MachineName)
				SQL.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' Clears the archive flag, archiver and archive date. On success the input list is returned
	''' unchanged; on failure an empty list is returned, so callers can compare counts.
	''' </summary>
	Public Shared Function Activate(PackingLabelIDs As List(Of Integer)) As List(Of Integer)
		Using SQL As New SQLClient.SQLCommand
			Try
				SQL.CommandText = " 
	UPDATE	DOPRAVA_NakladoveListy 
	SET		Archived = 0, 
			ArchivedUserID = -1, 
			ArchivedDate = null 
	WHERE	ID IN (" & String.Join(",", PackingLabelIDs) & ") "
				SQL.ExecuteNonQuery()
				Return PackingLabelIDs
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				Return New List(Of Integer)
			End Try
		End Using
	End Function

	''' <summary>
	''' Marks the labels archived with the current session user and the server's GetDate() time. The
	''' return value follows the same rule as Activate.
	''' </summary>
	Public Shared Function Archive(PackingLabelIDs As List(Of Integer)) As List(Of Integer)
		Using SQL As New SQLClient.SQLCommand
			Try
				SQL.CommandText = " 
	UPDATE	DOPRAVA_NakladoveListy 
	SET		Archived = 1, 
			ArchivedUserID = " & Session.Info.User.ID & ", 
			ArchivedDate = GetDate() 
	WHERE	ID IN (" & String.Join(",", PackingLabelIDs) & ") "
				SQL.ExecuteNonQuery()
				Return PackingLabelIDs
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				Return New List(Of Integer)
			End Try
		End Using
	End Function

	''' <summary>
	''' Looks up the carrier row by IDDoprava and its group through SkupinaID. When the group is
	''' missing or its PickupTypeID is NULL, the query substitutes
	''' TransportMethodItem.Types.Standard.
	''' </summary>
	Private Shared Function GetDopravaInfo(IDDoprava As Integer, IDPoddoprava As Integer) As DopravaInfo
		Using SQL As New SQLClient.SQLCommand
			Try
				Dim Ret As New DopravaInfo
				SQL.CommandText = " 
  Select      DOPRAVA_CIS_SeznamDoprav.s_CarovyKod_Static, 
              ISNULL(DOPRAVA_CIS_SeznamDoprav.FormatType,-1) As Format, 
				isnull(DOPRAVA_CIS_SkupinyDoprav.PickupTypeID, " & CInt(TransportMethodItem.Types.Standard) & ") PickupTypeID 
  FROM        DOPRAVA_CIS_SeznamDoprav        With (NOLOCK) 
  LEFT JOIN   DOPRAVA_CIS_SkupinyDoprav       with (nolock)	on	DOPRAVA_CIS_SkupinyDoprav.ID = DOPRAVA_CIS_SeznamDoprav.SkupinaID 
  where       DOPRAVA_CIS_SeznamDoprav.ID = " & IDDoprava
				If SQL.Read Then
					Ret.CarovyKodStatic = SQL.Reader("s_CarovyKod_Static").ToString.Trim
					' A NULL FormatType becomes -1 through ISNULL and falls to Case Else, as does
					' any code outside 1 to 7. For example, 4 maps to GEODIS.
					Select Case SQL.Reader("Format").ToString.ToInt32(-1)
						Case 1 'ok OLD
							Ret.DataFormatType = DopravciDataFormat.OLD
						Case 2 'ok UD
							Ret.DataFormatType = DopravciDataFormat.UD
						Case 3 'ok TOPTRANS
							Ret.DataFormatType = DopravciDataFormat.TOPTRANS
						Case 4 'ok GEODIS
							Ret.DataFormatType = DopravciDataFormat.GEODIS
						Case 5 'ok AlwaysOR
							Ret.DataFormatType = DopravciDataFormat.ALWAYSOR
						Case 6 'ok SCHENKER 12 znakový kod z EDI
							Ret.DataFormatType = DopravciDataFormat.SCHENKER_12
						Case 7 'ok
							Ret.DataFormatType = DopravciDataFormat.NESTLE
						Case Else
							Ret.DataFormatType = CType(-1, DopravciDataFormat)
					End Select

					' IDPoddoprava is used only here, to resolve the pickup place name for the
					' chosen pickup type. If the value cannot be parsed, 1 is used as the type.
					Ret.PickupPlaceName = TransportService.PickupPlaceName(CType(SQL.Reader("PickupTypeID").ToString.ToInt32(1), TransportMethodItem.Types), IDPoddoprava)
				End If
				' An unknown carrier ID returns a DopravaInfo with default values, the same as a
				' failure.
				Return Ret
			Catch ex As Exception
				Logger.LogEx(ex, MethodBase.GetCurrentMethod)
				Return New DopravaInfo
			End Try
		End Using
	End Function

End Class
End Namespace
