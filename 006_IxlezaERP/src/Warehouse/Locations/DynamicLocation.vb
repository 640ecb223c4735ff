' Keeps stock records that tie a product group to a position in a warehouse (rows of
' SKLAD_Karty_Umisteni_Dynamicke) and changes their quantities, logging each change as a row in
' SKLAD_Karty_Umisteni_Dynamicke_Pohyby. GetLocationID finds, revives or creates the location row
' that AddQuantity and SubtractQuantity then adjust. GetMoves reads the logged moves back by
' document item, and ReturnQuantityByIncomingItem uses them to reverse the stock an incoming item
' brought in. ClearPositions empties every live location of the given positions through
' AddQuantity and can then flag the empty rows as deleted. Database errors are caught and logged,
' and the caller gets a neutral value (-1, 0, False, an empty list or "") instead of an exception.
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils.Numeric
Imports Ixleza.ElvaLia.TypeExtensions
Namespace Warehouse.Locations
''' <summary>Pokud se řeší karta umístění s kartu výrobku, právě s touto částí kódu se pracuje a lze řešit odebírání z karty.</summary>
Public Class DynamicLocation
#Region "Public Class" 
    ''' <summary>Pokud se řeší umístění, tak každé jednotlivé umístění pohybu má tyto informace.</summary>
    Public Class MoveDetail
        ''' <summary>
        ''' GetMoves fills one instance from each move row, so the -1 and 0 defaults remain only on
        ''' instances not filled there.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property LocationID As Integer = -1
        Public Property DocumentID As Integer = -1
        Public Property Qty As Double = 0
    End Class
#End Region 'Public Class
#Region "Methods" 
    ''' <summary> Get location ID by product group and location. </summary>
    Public Shared Function GetLocationID(ProductGroupID As Integer, PositionID As Integer, WarehouseID As Integer) As Integer
        ' WarehouseID is not checked, so only a non-positive group or position short-circuits to
        ' -1 before any database call.
        If ProductGroupID <= 0 Or PositionID <= 0 Then Return -1
        Using sqlcmd = New SQLCommand
            Try
                ' The batch returns the lowest live ID for the group, position and warehouse. If
                ' there is none, it revives one deleted row and returns that row. If there is no
                ' row at all, it inserts one with Qty 0 and returns its ID through OUTPUT. For
                ' example, with group 5, position 12 and warehouse 1 having only a deleted row,
                ' that row gets IsDeleted = 0 and its ID is returned, so a successful call always
                ' leaves one live row.
                sqlcmd.CommandText = "
	IF EXISTS(SELECT * FROM SKLAD_Karty_Umisteni_Dynamicke WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND IsDeleted = 0)	
		BEGIN 
			SELECT Min(ID) FROM SKLAD_Karty_Umisteni_Dynamicke WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND IsDeleted = 0	
		END
	ELSE 
		BEGIN 
			IF EXISTS(SELECT * FROM SKLAD_Karty_Umisteni_Dynamicke WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND IsDeleted = 1)	
				BEGIN 
					UPDATE TOP (1)	SKLAD_Karty_Umisteni_Dynamicke 
					SET				IsDeleted = 0 
					WHERE			ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND IsDeleted = 1 
					
					SELECT Min(ID) FROM SKLAD_Karty_Umisteni_Dynamicke WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND IsDeleted = 0	
				END 
			ELSE 
				BEGIN 
					INSERT INTO SKLAD_Karty_Umisteni_Dynamicke ( ID_Skupina, ID_Sklad, ID_Pozice, Qty, DateCreated, DateUpdated, IDUserCreated, IDUserUpdated, IsDeleted )	
					OUTPUT Inserted.ID 
					VALUES (" & ProductGroupID & ", " & WarehouseID & ", " & PositionID & ", 0, GetDate(), GetDate(), " & Session.Info.User.ID & ", " & Session.Info.User.ID & ", 0)
				END 
		END 
	"
                Dim ret As Integer = -1
                ret = sqlcmd.ScalarInt32(-1)
                ' A zero or negative scalar is reported as -1, the same value the method uses for
                ' bad input and for errors.
                If ret <= 0 Then Return -1
                Return ret
                '------------------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Using
    End Function
    ''' <summary>  Odstraní. </summary>
    Public Shared Function SubtractQuantity(LocationID As Integer, QuantityRemove As Integer, IDType As DynamicLocationMovementType,
                                            BasketItemID As Integer, DocumentID As Integer, DocumentItemID As Integer, TransferID As Integer, TransferItemID As Integer) As Boolean
        ' The count is negated and passed on, so removing 3 becomes adding -3, and the removal is
        ' capped at what the location holds.
        Return AddQuantity(LocationID, -1 * QuantityRemove, IDType, BasketItemID, DocumentID, DocumentItemID, TransferID, TransferItemID)
    End Function
    ''' <summary> Add quantity (possible negative value to delete). </summary>
    Public Shared Function AddQuantity(LocationID As Integer, QuantityAdd As Integer, IDType As DynamicLocationMovementType, BasketItemID As Integer, DocumentID As Integer, DocumentItemID As Integer, TransferID As Integer, TransferItemID As Integer) As Boolean
        ' Widens the count to Double so both integer entry points share the one implementation
        ' below.
        Return AddQuantity(LocationID, CDbl(QuantityAdd), IDType, BasketItemID, DocumentID, DocumentItemID, TransferID, TransferItemID)
    End Function
    ''' <summary>
    ''' Returns False when the call fails or when a removal targets a location holding nothing;
    ''' otherwise the move row is written and Qty is changed in one batch.
    ''' </summary>
    Public Shared Function AddQuantity(LocationID As Integer, QuantityAdd As Double, IDType As DynamicLocationMovementType, BasketItemID As Integer, DocumentID As Integer, DocumentItemID As Integer, TransferID As Integer, TransferItemID As Integer) As Boolean
        Using sqlcmd = New SQLCommand
            Try
                'If value negative, check after if exists value > 0, or else not delete nothig'
                If QuantityAdd < 0 Then
                    Dim currentQuantity = GetQuantity(LocationID)
                    ' Any amount beyond the current stock is trimmed from the removal: with Qty 4
                    ' and QuantityAdd -10, QuantityAdd becomes -4, so Qty ends at 0 and never goes
                    ' negative. A non-positive LocationID reads as 0 here, so it returns False.
                    If currentQuantity <= 0 Then Return False
                    'If exists in location  lower value than QuantityAdd need to remove, it set + QuantityAdd to 0
                    If currentQuantity + QuantityAdd < 0 Then QuantityAdd = -1 * currentQuantity
                End If

                ' The new move row is created outside the batch, and its ID is the target that the
                ' first UPDATE fills in.
                Dim movesID As Integer = Table.AddRow("SKLAD_Karty_Umisteni_Dynamicke_Pohyby")
                ' The batch first records the move, then adds QuantityAdd to Qty. It clears
                ' IsDeleted when the new Qty is above 0, so adding stock revives a deleted
                ' location. Last, a live row left at exactly 0 is flagged deleted only if its
                ' position has AutoArchivate = 1 or Expedition equal to PositionType.Receiving.
                ' For example, Qty 4 minus 4 gives 0, and the row is deleted at such a position
                ' but stays live with 0 anywhere else.
                sqlcmd.CommandText = "
	UPDATE		SKLAD_Karty_Umisteni_Dynamicke_Pohyby 
	SET			ID_Location = " & LocationID & ", 
				ID_Type = " & IDType & ", 
				QtyAdd = " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(QuantityAdd) & ", 
				DateUpdated = GetDate(), 
				IDUserUpdated = " & Session.Info.User.ID & ", 
				ID_BasketItem = " & BasketItemID & ", 
				ID_Document = " & DocumentID & ", 
				ID_DocumentItem = " & DocumentItemID & ", 
				ID_Transfer = " & TransferID & ", 
				ID_TransferItem = " & TransferItemID & " 
	WHERE		ID = " & movesID & "
	
	UPDATE		SKLAD_Karty_Umisteni_Dynamicke 
	SET			Qty= Qty + (" & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(QuantityAdd) & "), 
				IsDeleted = CASE WHEN Qty + (" & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(QuantityAdd) & ") > 0 THEN 0 ELSE IsDeleted END, 
				DateUpdated=GetDate(), 
				IDUserUpdated=" & Session.Info.User.ID & "
	WHERE		ID=" & LocationID & "
   
	IF EXISTS(SELECT * FROM SKLAD_Karty_Umisteni_Dynamicke with (nolock) WHERE ID = " & LocationID & " AND Qty = 0 AND IsDeleted = 0) 
	BEGIN 
		IF EXISTS(SELECT * FROM SKLAD_CIS_Pozice with (nolock) WHERE ID = (SELECT ID_Pozice FROM SKLAD_Karty_Umisteni_Dynamicke with (nolock) WHERE ID = " & LocationID & ") 
										AND  (AutoArchivate = 1 OR Expedition = " & PositionType.Receiving & ") ) 
		BEGIN 
			UPDATE		SKLAD_Karty_Umisteni_Dynamicke 
			SET			IsDeleted = 1, 
						DateUpdated=GetDate(), 
						IDUserUpdated=" & Session.Info.User.ID & "
			WHERE		ID=" & LocationID & "
		END 
	END 
	 
	"
                sqlcmd.ExecuteNonQuery()
                ' True reports only that the batch ran without an exception; no affected-row count
                ' is checked.
                Return True
                '-----------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Using
    End Function
    ''' <summary> Returns necessary quantity from monitored location. </summary>
    Public Shared Function GetQuantity(LocationID As Integer) As Double
        ' A non-positive ID yields 0, which AddQuantity treats as an empty location.
        If LocationID <= 0 Then Return 0
        Using sqlcmd = New SQLCommand
            Try
                sqlcmd.CommandText = "
	SELECT	Qty 
	FROM	SKLAD_Karty_Umisteni_Dynamicke	with (nolock) 
	WHERE	ID=" & LocationID

                Dim ret As Double = 0
                ret = sqlcmd.ScalarDouble
                Return ret
                '----------------------------------------------------
            Catch ex As Exception
                ' Errors also give 0, so a failed read cannot be told apart from an empty
                ' location.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return 0
            End Try
        End Using
    End Function
    ''' <summary> Vrací aktuální stav pohybů dané položky příjemky. </summary>
    Public Shared Function GetMoves(DocumentItemID As Integer) As SortedList(Of Integer, MoveDetail)
        'Kontroly IDček jestli je větší než 0
        If DocumentItemID <= 0 Then Return New SortedList(Of Integer, MoveDetail)
        Using sqlCmd = New SQLCommand
            Try
                ' Every move of the document item is read, including zero and negative quantities,
                ' whatever location or type it belongs to.
                sqlCmd.CommandText = "
	SELECT		ID,  
				ID_Location,  
				ID_Document,  
				QtyAdd 
	FROM		SKLAD_Karty_Umisteni_Dynamicke_Pohyby		with (nolock) 
	WHERE		ID_DocumentItem = " & DocumentItemID & " 
	 "
                Dim ret = New SortedList(Of Integer, MoveDetail)
                While sqlCmd.Read
                    Dim mv As New MoveDetail
                    ' Each column goes through ToString before conversion, so a NULL in any of the
                    ' four columns makes the conversion throw and the whole call return an empty
                    ' list.
                    mv.ID = CType(sqlCmd.Reader("ID").ToString, Integer)
                    mv.LocationID = CType(sqlCmd.Reader("ID_Location").ToString, Integer)
                    mv.DocumentID = CType(sqlCmd.Reader("ID_Document").ToString, Integer)
                    mv.Qty = CType(sqlCmd.Reader("QtyAdd").ToString, Double)
                    ' Keying by move ID makes the SortedList ascending by ID.
                    ret.Add(mv.ID, mv)
                End While
                Return ret
                '-----------------------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New SortedList(Of Integer, MoveDetail)
            End Try
        End Using
    End Function
    ''' <summary> Vrátí na skladě množství(a tím smaže pohyb i zaznámenané množství do tabulky Karty_skladu). </summary>
    Public Shared Sub ReturnQuantityByIncomingItem(IncomingDocumentItemID As Integer)
        Try
            Dim moves = GetMoves(IncomingDocumentItemID)
            'Od konce puštění proto, že když nastavuje umístění u nich množství s -, to se vrací do skladu (protože odebírá)'
            For i As Integer = moves.Count - 1 To 0 Step -1
                Dim move = moves.Values(i)
                If move.Qty = 0 Then Continue For
                ' Each move's own quantity is subtracted, so a move of +5 removes 5 and a move of
                ' -2 puts 2 back. Fractional quantities are rounded to whole units by the Integer
                ' conversion. The reversal moves carry the same document item ID, so later
                ' GetMoves calls for that item return them as well.
                SubtractQuantity(move.LocationID, CType(move.Qty, Integer), DynamicLocationMovementType.RemovingIncomingItem, -1, move.DocumentID, IncomingDocumentItemID, -1, -1)
            Next

        Catch ex As Exception
            ' A False from SubtractQuantity is ignored, so a move that cannot be reversed (for
            ' example from an emptied location) does not stop the loop.
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary> Vrací množství zadaných pozic. </summary>
    Public Shared Function GetLocationsOfPositions(PositionIDs As List(Of Integer)) As SortedList(Of Integer, Double)
        Using sqlcmd = New SQLCommand
            Try
                Dim res = New SortedList(Of Integer, Double)
                ' Positions are passed through a one-column bulk table, and only live locations
                ' are read. The result is keyed by location ID, not position ID, and maps each
                ' location to its Qty.
                sqlcmd.CommandText = "
	SELECT	ID, Qty 
	FROM	SKLAD_Karty_Umisteni_Dynamicke		with (nolock)  
	WHERE	ID_Pozice IN (SELECT ID FROM " & sqlcmd.Bulk.Add1ColumnTable("IDs", "ID", PositionIDs) & ") 
		AND IsDeleted = 0 "
                sqlcmd.ExecuteNonQuery()
                While sqlcmd.Read
                    res.Add(sqlcmd.ReadInt32("ID"), sqlcmd.ReadDouble("Qty"))
                End While
                Return res
                '-------------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New SortedList(Of Integer, Double)
            End Try
        End Using
    End Function
    ''' <summary> Vyklidí pozice. </summary>
    Public Shared Sub ClearPositions(PositionIDs As List(Of Integer), DeleteConnectionsToCatalogItems As Boolean)
        Using sqlcmd = New SQLCommand
            Try
                Dim allLocationsQuantity = GetLocationsOfPositions(PositionIDs)

                For Each lq In allLocationsQuantity
                    ' Locations already at 0 are skipped here; the optional step below can still
                    ' flag them deleted.
                    If lq.Value = 0 Then Continue For
                    ' The full Qty is removed as a ManualEdit move with no document. A negative
                    ' Qty such as -3 turns into adding 3, which brings the location back to 0.
                    AddQuantity(lq.Key, -1 * lq.Value, DynamicLocationMovementType.ManualEdit, -1, -1, -1, -1, -1)
                Next
                ' This runs after the removals, so every location drained above is now at Qty 0
                ' and falls within the update.
                If DeleteConnectionsToCatalogItems Then SetDeletedToEmptyLocations(PositionIDs)
                '-----------------------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub
    ''' <summary> Nastaví deleted=1 u prázdných umístění, kde je v umístění 0 ks a pozice počítá jako "archivovací". </summary>
    Public Shared Sub SetDeletedToEmptyLocations(PositionID As Integer)
        If PositionID <= 0 Then Exit Sub
        ' Wraps the single ID in a list so both overloads share one update.
        SetDeletedToEmptyLocations(New List(Of Integer)({PositionID}))
    End Sub
    ''' <summary> Nastaví deleted na 1 u prázdných umístění, kde je v umístění 0 ks a pozice počítá jako "archivovací". </summary>
    Public Shared Sub SetDeletedToEmptyLocations(PositionIDs As List(Of Integer))
        Using sqlcmd = New SQLCommand
            Try
                ' No condition on the position's AutoArchivate or Expedition is applied, so every
                ' live location at Qty 0 on the listed positions is flagged deleted.
                sqlcmd.CommandText = "
	UPDATE	SKLAD_Karty_Umisteni_Dynamicke 
	SET		IsDeleted = 1, 
			DateUpdated = GETDATE(), 
			IDUserUpdated = " & Session.Info.User.ID & " 
	WHERE	ID_Pozice IN (SELECT ID FROM " & sqlcmd.Bulk.Add1ColumnTable("IDs", "ID", PositionIDs) & ") 
		AND IsDeleted = 0 
		AND Qty = 0 "
                sqlcmd.ExecuteNonQuery()
                '----------------------------------------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub
    ''' <summary> Set deleted 1. </summary>
    Public Shared Sub SetDeleted(LocationID As Integer, UserID As Integer)
        If LocationID <= 0 Then Exit Sub
        Using sqlcmd = New SQLCommand
            Try
                ' Flags the row deleted whatever its Qty is, and stamps it with the given UserID
                ' instead of the session user.
                sqlcmd.CommandText = "
	UPDATE	SKLAD_Karty_Umisteni_Dynamicke 
	SET		IsDeleted = 1, 
			DateUpdated = GETDATE(), 
			IDUserUpdated = " & UserID & " 
	WHERE	ID=" & LocationID
                Dim ret As Double = 0
                ret = sqlcmd.ExecuteNonQuery()
                '-------------------------------------------------------------
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub
    ''' <summary> Vrací umístění. </summary>
    Public Shared Function LocationText(IDSkupina As Integer, IDSklad As Integer) As String
        Try
            ' This SQL text is embedded as the derived table Positions, which must expose ID and
            ' Position columns for the join and the Umisteni output.
            Dim tablePositions = Position.TablePositionsWithPattern
            ' Only live locations with Qty above 0 for the group and warehouse are listed. The
            ' inner join to PROVOZOVNY_CIS_Sklady drops positions whose warehouse row is missing.
            ' There is no ORDER BY, so the listing order is not fixed.
            Dim sql As String = "
	SELECT		SKLAD_Karty_Umisteni_Dynamicke.ID, 
				SKLAD_Karty_Umisteni_Dynamicke.IsDeleted as Deleted, 
	  			Positions.Position as Umisteni, 
	  			v_UZIVATELE_Jmeno.Uzivatel as Uzivatel,  
	  			SKLAD_Karty_Umisteni_Dynamicke.DateCreated as Zavedeno 
	FROM		SKLAD_CIS_Pozice					with (nolock) 
	JOIN		PROVOZOVNY_CIS_Sklady               with (nolock) ON SKLAD_CIS_Pozice.ID_Sklad = PROVOZOVNY_CIS_Sklady.ID 
	JOIN		SKLAD_Karty_Umisteni_Dynamicke      with (nolock) ON SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice=SKLAD_CIS_Pozice.ID 
	LEFT JOIN	v_UZIVATELE_Jmeno                   with (nolock) ON v_UZIVATELE_Jmeno.ID=SKLAD_Karty_Umisteni_Dynamicke.IDUserCreated 
	LEFT JOIN	(" & tablePositions & ") Positions    ON Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina=" & IDSkupina & "
			AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad=" & IDSklad & "
			AND ISNULL(SKLAD_Karty_Umisteni_Dynamicke.IsDeleted, 0) = 0 
			AND ISNULL(SKLAD_Karty_Umisteni_Dynamicke.Qty, 0) > 0 "

            Using sqlcmd = New SQLCommand
                sqlcmd.CommandText = sql
                Dim ret As String = ""
                While sqlcmd.Read
                    ' Builds a comma-separated list such as "A1, B2". A location with no Positions
                    ' match contributes empty text, because the NULL reads back as "".
                    If ret.Length = 0 Then
                        ret += sqlcmd.Reader("Umisteni").ToString
                    Else
                        ret += ", " + sqlcmd.Reader("Umisteni").ToString
                    End If
                End While
                Return ret
                '-------------------------------------------------------------
            End Using
        Catch ex As Exception
            ' Errors return "", the same as when there are no stocked locations.
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return ""
        End Try
    End Function
#End Region 'Methods
End Class
End Namespace
