' Keeps per-inventory, per-product-group preset rows in INVENTURA_Dynamic_Inventory_PresetItem,
' where each row holds an optional supplier, unit price, ignore flag and note. It also computes
' proposed presets from product, stock and supplier price-list data. The Clear methods null one
' column for a set of groups and then call ClearUnusedPresets to delete rows left without
' supplier, price and flag. SetIgnored inserts or updates rows, while SavePresetItem only updates
' existing rows. CountInformationsToChange only reads data and returns PresetChange objects keyed
' by product group; ApplyPresetChanges sends one batch built from each change's GetUpdateString.
' Every failure is logged through Logger.LogEx and swallowed, so callers get no exception, and
' functions return an empty list or an all-Nothing change instead.
Imports Ixleza.Core.Data.TecDOC.Metadata
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports System.Runtime

Namespace Warehouse.Inventory
    ''' <summary>
    ''' Holds only Shared methods and no fields, so no state is carried between calls; each method
    ''' creates its own SQLCommand and disposes it at End Using.
    ''' </summary>
    Public Class Preset

#Region " Header "
        ''' <summary>
        ''' Smaže z presetů vše pro danou inventuru
        ''' </summary>
        ''' <param name="InventoryID">ID inventury</param>
        Public Shared Sub ClearAllPresets(ByVal InventoryID As Integer)
            Using oCMD = New SQLCommand

                Try

                    ' Removes every preset row of the inventory, whatever values it holds; an
                    ' error is logged and the method returns normally.
                    oCMD.CommandText = " DELETE FROM INVENTURA_Dynamic_Inventory_PresetItem WHERE InventoryID = " & InventoryID & " "
                    oCMD.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            End Using
        End Sub

        ''' <summary>
        ''' Smaže nepoužité presety bez ceny, ignorace a dodavatele
        ''' </summary>
        ''' <param name="InventoryID">ID Inventury</param>
        Public Shared Sub ClearUnusedPresets(ByVal InventoryID As Integer)
            Using oCMD = New SQLCommand

                Try

                    ' A row counts as unused when supplier, price and ignore flag are all NULL;
                    ' PresetNote is not checked, so a row that holds only a note is deleted too.
                    oCMD.CommandText = " 
	DELETE	
	FROM		INVENTURA_Dynamic_Inventory_PresetItem 
	WHERE		InventoryID = " & InventoryID & " 
			AND PresetSupplierID IS NULL 
			AND PresetUnitPrice IS NULL 
			AND PresetIsIgnored IS NULL "
                    oCMD.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            End Using
        End Sub

        Public Shared Sub ClearSupplier(ByVal InventoryID As Integer, ByVal ProductGroupIDs As List(Of Integer))
            ' An empty list returns before any SQL is built, since String.Join would produce an
            ' empty IN () list, which SQL Server rejects.
            If ProductGroupIDs.Count = 0 Then Exit Sub
            Using oCMD = New SQLCommand
                Try

                    ' Only the supplier column is cleared, so a row that still has a price or an
                    ' ignore flag survives the cleanup that follows.
                    oCMD.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Inventory_PresetItem 
	SET			PresetSupplierID = NULL	
	WHERE		InventoryID = " & InventoryID & " 
			AND ProductGroupID IN (" & String.Join(",", ProductGroupIDs) & ") "
                    oCMD.ExecuteNonQuery()
                    ' Runs after the update so that rows whose last remaining value was the
                    ' supplier are deleted; if the update throws, control jumps to the Catch and
                    ' this cleanup does not run.
                    Preset.ClearUnusedPresets(InventoryID)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            End Using
        End Sub

        Public Shared Sub ClearUnitPrice(ByVal InventoryID As Integer, ByVal ProductGroupIDs As List(Of Integer))
            If ProductGroupIDs.Count = 0 Then Exit Sub
            Using oCMD = New SQLCommand
                Try

                    ' Same pattern as ClearSupplier, for the price column: a row with a price of
                    ' 12.50 and no supplier or flag is first nulled here, then deleted by
                    ' ClearUnusedPresets.
                    oCMD.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Inventory_PresetItem 
	SET			PresetUnitPrice = NULL	
	WHERE		InventoryID = " & InventoryID & " 
			AND ProductGroupID IN (" & String.Join(",", ProductGroupIDs) & ") "
                    oCMD.ExecuteNonQuery()
                    Preset.ClearUnusedPresets(InventoryID)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            End Using
        End Sub

        Public Shared Sub ClearIsIgnored(ByVal InventoryID As Integer, ByVal ProductGroupIDs As List(Of Integer))
            If ProductGroupIDs.Count = 0 Then Exit Sub
            Using oCMD = New SQLCommand
                Try

                    ' NULL is not the same as storing 0. NULL means no preset, so a row holding
                    ' only the flag is deleted by the cleanup that follows. SetIgnored with False
                    ' instead keeps a row that holds 0.
                    oCMD.CommandText = " 
	UPDATE		INVENTURA_Dynamic_Inventory_PresetItem 
	SET			PresetIsIgnored = NULL	
	WHERE		InventoryID = " & InventoryID & " 
			AND ProductGroupID IN (" & String.Join(",", ProductGroupIDs) & ") "
                    oCMD.ExecuteNonQuery()
                    Preset.ClearUnusedPresets(InventoryID)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try

            End Using

        End Sub

        Public Shared Sub SetIgnored(ByVal InventoryID As Integer, ByVal ProductGroupID As Integer, ByVal IsIgnored As Boolean)
            ' Wraps the single group in a one-element list so both overloads share the
            ' batch-building code.
            Call SetIgnored(InventoryID, New List(Of Integer)({ProductGroupID}), IsIgnored)
        End Sub

        Public Shared Sub SetIgnored(ByVal InventoryID As Integer, ByVal ProductGroupIDs As List(Of Integer), ByVal IsIgnored As Boolean)
            Using oCMD = New SQLCommand
                Try
                    Dim SQLCommand As String = ""
                    ' Builds one batch with an IF EXISTS block per group. An existing row has only
                    ' its flag overwritten, and a missing row is inserted with just InventoryID,
                    ' ProductGroupID and the flag. For groups {5, 8} and IsIgnored True, two
                    ' blocks are appended, each writing 1.
                    For Each PGID As Integer In ProductGroupIDs
                        SQLCommand &= " 
	IF EXISTS( SELECT * FROM INVENTURA_Dynamic_Inventory_PresetItem with (nolock) WHERE InventoryID = " & InventoryID & " AND ProductGroupID = " & PGID & ") 
		BEGIN 
			UPDATE INVENTURA_Dynamic_Inventory_PresetItem SET PresetIsIgnored = " & If(IsIgnored = True, 1, 0) & " WHERE InventoryID = " & InventoryID & " AND ProductGroupID = " & PGID & " 
		END 
	ELSE 
		BEGIN 
			INSERT INTO INVENTURA_Dynamic_Inventory_PresetItem (InventoryID, ProductGroupID, PresetIsIgnored) 
			VALUES (" & InventoryID & ", " & PGID & ", " & If(IsIgnored = True, 1, 0) & ") 
		END "
                    Next
                    oCMD.CommandText = SQLCommand
                    ' All groups are written in a single ExecuteNonQuery round trip.
                    oCMD.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        Public Shared Function LoadPresetItem(ByVal InventoryID As Integer, ByVal ProductGroupID As Integer, ByVal ProtocolItemID As Integer) As PresetChange
            Using oCMD = New SQLCommand
                Try

                    ' ProtocolItemID takes no part in the query; it is only copied into the
                    ' returned PresetChange. The row is found by inventory and group alone.
                    oCMD.CommandText = "
	SELECT		PresetSupplierID, 
				PresetUnitPrice, 
				PresetIsIgnored, 
				PresetNote	
	FROM		INVENTURA_Dynamic_Inventory_PresetItem		with (nolock)			
	WHERE		InventoryID = " & InventoryID & " 
			AND	ProductGroupID = " & ProductGroupID & "	"
                    ' Read moves to the first result row, and only that row is used; False means
                    ' no preset row exists for the pair.
                    If oCMD.Read = True Then

                        ' When a row exists, a NULL supplier, NULL price or NULL flag comes back
                        ' as Nothing. A missing row or an error gives Nothing for every value.
                        Dim PresetSupplierID As Integer? = If(oCMD.Reader("PresetSupplierID") Is DBNull.Value, CType(Nothing, Integer?), oCMD.Reader("PresetSupplierID").ToString.ToInt32(-1))
                        ' The price goes through its string form and a Double before CDec, so it
                        ' carries only what a Double can hold.
                        Dim PresetUnitPrice As Decimal? = If(oCMD.Reader("PresetUnitPrice") Is DBNull.Value, CType(Nothing, Decimal?), CDec(oCMD.Reader("PresetUnitPrice").ToString.ToDouble))
                        ' The flag is True only when the stored text converts to True through
                        ' ToBoolean; any other non-NULL value gives False.
                        Dim PresetIsIgnored As Boolean? = If(oCMD.Reader("PresetIsIgnored") Is DBNull.Value, CType(Nothing, Boolean?), oCMD.Reader("PresetIsIgnored").ToString.ToBoolean = True)
                        ' The note is trimmed, so leading and trailing spaces are not carried back
                        ' to the caller.
                        Dim PresetNote As String = If(oCMD.Reader("PresetNote") Is DBNull.Value, Nothing, oCMD.Reader("PresetNote").ToString.Trim)

                        Return New PresetChange(InventoryID, ProductGroupID, ProtocolItemID, PresetSupplierID, PresetUnitPrice, PresetIsIgnored, PresetNote)
                    Else
                        Return New PresetChange(InventoryID, ProductGroupID, ProtocolItemID, Nothing, Nothing, Nothing, Nothing)
                    End If

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' An error yields the same all-Nothing PresetChange as a missing row, so the
                    ' result does not show which of the two happened.
                    Return New PresetChange(InventoryID, ProductGroupID, ProtocolItemID, Nothing, Nothing, Nothing, Nothing)
                End Try

            End Using
        End Function

        ''' <summary>
        ''' The existing row is overwritten, the ignore flag with the other values. No row is
        ''' inserted, so a group with no row stores nothing.
        ''' </summary>
        Public Shared Sub SavePresetItem(ByVal Change As PresetChange)
            Using oCMD = New SQLCommand
                Try
                    ' Each Nothing property is written as SQL NULL, so a change with only a
                    ' supplier set also clears price, flag and note in the row. The flag is
                    ' written as 1 or 0, and the price goes through Utils.Numeric.ToSQLFormat with
                    ' argument 2. The note is bound through AddParameter as @PresetNote instead of
                    ' being placed in the text.
                    oCMD.CommandText = " 
 	UPDATE		INVENTURA_Dynamic_Inventory_PresetItem		
	SET			PresetSupplierID = " & If(Change.SupplierID Is Nothing, "NULL", Change.SupplierID.ToString) & ",	
				PresetUnitPrice = " & If(Change.UnitPrice Is Nothing, "NULL", Utils.Numeric.ToSQLFormat(Change.UnitPrice, 2)) & ",	
				PresetIsIgnored = " & If(Change.IsIgnored Is Nothing, "NULL", If(Change.IsIgnored, 1, 0).ToString) & ",	
				PresetNote = " & If(Change.Note Is Nothing, "NULL", oCMD.AddParameter("@PresetNote", SqlDbType.NVarChar, Change.Note)) & "	
	WHERE		InventoryID = " & Change.InventoryID & " 
			AND	ProductGroupID = " & Change.ProductGroupID & "	"
                    oCMD.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        Public Shared Sub ApplyPresetChanges(ByVal Change As PresetChange)
            Dim Changes As New List(Of PresetChange)
            ' Wraps one change in a list so the batch overload does the work.
            Changes.Add(Change)
            Call Preset.ApplyPresetChanges(Changes)
        End Sub

        Public Shared Sub ApplyPresetChanges(ByVal Changes As List(Of PresetChange))
            Using oCMD = New SQLCommand
                Try
                    ' Each change contributes its own GetUpdateString, joined by spaces into one
                    ' command text, so all changes go out in one ExecuteNonQuery.
                    For Each Change In Changes
                        oCMD.CommandText &= " " & Change.GetUpdateString
                    Next
                    ' 30 × 60 gives 1800, the same timeout that every query in
                    ' CountInformationsToChange sets.
                    oCMD.CommandTimeout = 30 * 60
                    oCMD.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Načte a spočte informace na základě nastavení
        ''' </summary>
        ''' <param name="InventoryID">ID Inventury</param>
        ''' <param name="ProductGroupIDsWithItemID">Seznam IDs skupin linka inventury</param>
        ''' <param name="ChangeType">Způsob načítání</param>
        ''' <param name="PresetNote">Informace pro úpravu</param>
        ''' <param name="PresetSupplierID">IDs Dodavatele</param>
        ''' <returns>Seznam změn</returns>
        Public Shared Function CountInformationsToChange(ByVal InventoryID As Integer, ByVal ProductGroupIDsWithItemID As SortedList(Of Integer, Integer), ByVal ChangeType As PresetChangeType, ByVal PresetNote As String, ByVal PresetSupplierID As Integer?) As SortedList(Of Integer, PresetChange)
            ' Reads data and returns proposals only; nothing is written to the preset table here.
            ' Keys of ProductGroupIDsWithItemID are the group IDs placed in each IN list, and each
            ' value is copied as the ProtocolItemID of that group's change. The result has at most
            ' one change per group and can leave groups out when no row qualifies.
            Using oCMD = New SQLCommand
                Try
                    ' A non-positive inventory or an empty group map returns an empty list before
                    ' any query runs, which also keeps the IN lists from being empty.
                    If InventoryID <= 0 OrElse ProductGroupIDsWithItemID.Count = 0 Then
                        Return New SortedList(Of Integer, PresetChange)
                    End If

                    Dim objChanges As New SortedList(Of Integer, PresetChange)
                    Dim sqlCommand As String = " "

                    ' Every case fills objChanges. A ChangeType not listed here, or a
                    ' Set-one-supplier case called without PresetSupplierID, returns the empty
                    ' list.
                    Select Case ChangeType

                        Case PresetChangeType.CheapestSupplierAndPricelistPrice

                            ' Two caches: CurrencyPricelists maps a supplier ID to its currency
                            ' price-list ID, and Rates maps that price-list ID to its buy rate. As
                            ' a result, each supplier and each price list is looked up once per
                            ' call.
                            Dim Rates As New SortedList(Of Integer, Double)
                            Dim CurrencyPricelists As New SortedList(Of Integer, Integer)
                            ' Lists each non-archived level-2 product of the groups with its
                            ' supplier; a NULL supplier becomes -1 in SQL, so it still goes
                            ' through the price-list and rate lookups.
                            sqlCommand = " 
	SELECT		SKLAD_Produkty.ID_Parent							ProductGroupID, 
				ISNULL(SKLAD_Produkty.ID_Dodavatel, -1)				SupplierID 
	FROM		SKLAD_Produkty						WITH (NOLOCK)  
	WHERE		SKLAD_Produkty.ID_Parent IN ( " & String.Join(",", ProductGroupIDsWithItemID.Keys) & " ) 
			AND	SKLAD_Produkty.ID_Level = 2 
			AND	SKLAD_Produkty.Archivace = 0 "
                            oCMD.CommandText = sqlCommand
                            oCMD.CommandTimeout = 30 * 60

                            ' A group appears once per product row, so its entry can be replaced
                            ' several times as rows arrive.
                            While oCMD.Read
                                Dim mProductGroupID As Integer = oCMD.Reader("ProductGroupID").ToString.ToInt32(-1)
                                Dim mSupplierID As Integer = oCMD.Reader("SupplierID").ToString.ToInt32(-1)

                                ' The supplier price-list price for the group, before any currency
                                ' conversion.
                                Dim PriceWithoutRate As Double = Partners.Supplier.Cenik.Cena(mProductGroupID, mSupplierID)
                                If Not CurrencyPricelists.ContainsKey(mSupplierID) Then CurrencyPricelists.Add(mSupplierID, Partners.Supplier.IDCurrencyPriceList(mSupplierID))
                                If Not Rates.ContainsKey(CurrencyPricelists(mSupplierID)) Then Rates.Add(CurrencyPricelists(mSupplierID), Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.BuyPriceCalculation, CurrencyPricelists(mSupplierID), -1).exRateBuy)

                                ' The global RateDivide setting chooses the direction: with a rate
                                ' of 25 and a list price of 100, dividing gives 4 and multiplying
                                ' gives 2500.
                                Dim Price As Double = If(Config.Configuration(Of Config.[Global].Currencies.ExchangeRate).O().RateDivide = True, PriceWithoutRate / Rates(CurrencyPricelists(mSupplierID)), PriceWithoutRate * Rates(CurrencyPricelists(mSupplierID)))
                                If mProductGroupID > 0 Then
                                    If objChanges.ContainsKey(mProductGroupID) Then
                                        Dim CurrentPresetChange = objChanges(mProductGroupID)
                                        ' The lowest positive converted price wins. With no price
                                        ' stored yet, any positive price replaces it; otherwise
                                        ' only a strictly lower price does, so on a tie the first
                                        ' row read stays. For example, rows at 50 (supplier 3)
                                        ' then 40 (supplier 7) leave the group with supplier 7 and
                                        ' 40.
                                        Dim IsUpdateNeeded As Boolean? = If(CurrentPresetChange.UnitPrice IsNot Nothing, Price < CurrentPresetChange.UnitPrice, True)
                                        ' A zero or negative price never updates an existing
                                        ' entry.
                                        IsUpdateNeeded = If(Price > 0, IsUpdateNeeded, False)
                                        If IsUpdateNeeded Then
                                            CurrentPresetChange.ChangeValues(mSupplierID, Price, Nothing, Nothing)
                                        End If
                                    Else
                                        If Price > 0 Then
                                            ' Every returned group ID is one of the map's keys,
                                            ' because the query filters on those keys, so the
                                            ' ProtocolItemID lookup finds a value.
                                            objChanges.Add(mProductGroupID, New PresetChange(InventoryID, mProductGroupID, ProductGroupIDsWithItemID(mProductGroupID), mSupplierID, Price, Nothing, Nothing))
                                        Else
                                            ' A first row without a positive price still adds an
                                            ' all-Nothing change. A later row with a positive
                                            ' price then fills it, because its UnitPrice is
                                            ' Nothing. If no row of the group is priced, the group
                                            ' stays in the result with no values.
                                            objChanges.Add(mProductGroupID, New PresetChange(InventoryID, mProductGroupID, ProductGroupIDsWithItemID(mProductGroupID), Nothing, Nothing, Nothing, Nothing))
                                        End If
                                    End If
                                End If
                            End While

                        Case PresetChangeType.CheapestSupplierAndCurrentPurchasePrice

                            ' Here the price is each product's own Cena_Nakupni, with no currency
                            ' conversion; rows priced zero or below are dropped both in SQL and in
                            ' the check below.
                            sqlCommand = " 
	SELECT		SKLAD_Produkty.ID_Parent			ProductGroupID, 
				SKLAD_Produkty.ID_Dodavatel			SupplierID, 
				SKLAD_Produkty.Cena_Nakupni			Cena_Nakupni
	FROM		SKLAD_Produkty						WITH (NOLOCK)  
	WHERE		SKLAD_Produkty.ID_Parent IN ( " & String.Join(",", ProductGroupIDsWithItemID.Keys) & " ) 
			AND	SKLAD_Produkty.ID_Level = 2 
			AND	SKLAD_Produkty.Archivace = 0 
			AND SKLAD_Produkty.Cena_Nakupni > 0 "
                            oCMD.CommandText = sqlCommand
                            oCMD.CommandTimeout = 30 * 60

                            While oCMD.Read
                                Dim mProductGroupID As Integer = oCMD.Reader("ProductGroupID").ToString.ToInt32(-1)
                                Dim mSupplierID As Integer = oCMD.Reader("SupplierID").ToString.ToInt32(-1)
                                Dim mPrice As Double = oCMD.Reader("Cena_Nakupni").ToString.ToDouble
                                If mProductGroupID > 0 And mPrice > 0 Then
                                    If objChanges.ContainsKey(mProductGroupID) Then
                                        Dim CurrentPresetChange = objChanges(mProductGroupID)
                                        ' Same rule as the price-list case: the lowest price wins,
                                        ' ties keep the first row, and a group with no qualifying
                                        ' rows is absent from the result.
                                        Dim IsUpdateNeeded As Boolean? = If(CurrentPresetChange.UnitPrice IsNot Nothing, mPrice < CurrentPresetChange.UnitPrice, True)
                                        If IsUpdateNeeded Then
                                            CurrentPresetChange.ChangeValues(mSupplierID, mPrice, Nothing, Nothing)
                                        End If
                                    Else
                                        objChanges.Add(mProductGroupID, New PresetChange(InventoryID, mProductGroupID, ProductGroupIDsWithItemID(mProductGroupID), mSupplierID, mPrice, Nothing, Nothing))
                                    End If
                                End If
                            End While

                        Case PresetChangeType.MainSupplierAndAverageStockPrice

                            ' Every group gets the configured primary supplier, whatever suppliers
                            ' its products have.
                            Dim aSupplierID As Integer = Config.Configuration(Of Config.[Global].Products.General).O().IDDodavatelPrimarni
                            ' Here the group rows themselves are selected by ID. The price is FIFO
                            ' value divided by FIFO units, summed over the group's level-2
                            ' products in the inventory's warehouse. When those units are 0 or
                            ' missing, it falls back to the lowest positive purchase price among
                            ' the group's products, or to 0 if there is none. For example, a FIFO
                            ' value of 300 over 12 units gives 25.
                            sqlCommand = " 
	SELECT		SKLAD_Produkty.ID														ProductGroupID, 
				CASE WHEN isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0) = 0	
					 THEN isnull(NC.MinNC, 0) 
					 ELSE isnull(SKLAD_Karty_Summary.FIFO_Hodnota_Summary, 0) / isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0) 
				END																UnitPrice 
	FROM		SKLAD_Produkty		WITH (NOLOCK) 
	LEFT JOIN	(	SELECT		SKLAD_Produkty.ID_Parent, 
								SKLAD_Karty.ID_Sklad, 
								Sum(isnull(SKLAD_Karty.MJ_FIFO, 0))			MJ_FIFO_Summary, 
								Sum(isnull(SKLAD_Karty.FIFO_Hodnota, 0))	FIFO_Hodnota_Summary, 
								Sum(isnull(SKLAD_Karty.MJ_Rezervace, 0))	MJ_Rezervace_Summary 
					FROM		SKLAD_Produkty		WITH (NOLOCK) 
					LEFT JOIN	SKLAD_Karty			WITH (NOLOCK) ON SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID 
					WHERE		SKLAD_Produkty.ID_Level = 2 
					GROUP BY	SKLAD_Produkty.ID_Parent, 
								SKLAD_Karty.ID_Sklad 
				) SKLAD_Karty_Summary ON SKLAD_Karty_Summary.ID_Parent = SKLAD_Produkty.ID 
									 AND SKLAD_Karty_Summary.ID_Sklad = ( SELECT WarehouseID FROM INVENTURA_Dynamic_Inventory with (nolock) WHERE ID = " & InventoryID & ") 
	LEFT JOIN	(	SELECT		SKLAD_Produkty.ID_Parent			ProductGroupID, 
								Min(SKLAD_Produkty.Cena_Nakupni)	minNC, 
								Avg(SKLAD_Produkty.Cena_Nakupni)	avgNC, 
								Max(SKLAD_Produkty.Cena_Nakupni)	maxNC 
					FROM		SKLAD_Produkty		WITH (NOLOCK) 
					WHERE		SKLAD_Produkty.Cena_Nakupni > 0 
					GROUP BY	ID_Parent 
				) NC ON NC.ProductGroupID = SKLAD_Produkty.ID 
	WHERE		SKLAD_Produkty.ID IN ( " & String.Join(",", ProductGroupIDsWithItemID.Keys) & " ) "
                            oCMD.CommandText = sqlCommand
                            oCMD.CommandTimeout = 30 * 60

                            While oCMD.Read
                                Dim _ProductGroupID As Integer = oCMD.Reader("ProductGroupID").ToString.ToInt32(-1)
                                ' Unlike the cheapest-supplier cases, the price is not checked
                                ' here, so a group can be proposed with a price of 0.
                                If _ProductGroupID > 0 And objChanges.ContainsKey(_ProductGroupID) = False Then
                                    objChanges.Add(
                                        _ProductGroupID,
                                        New PresetChange(
                                            InventoryID,
                                            _ProductGroupID,
                                            ProductGroupIDsWithItemID(_ProductGroupID),
                                            aSupplierID,
                                            oCMD.Reader("UnitPrice").ToString.ToDouble,
                                            Nothing,
                                            Nothing
                                            )
                                        )
                                End If
                            End While

                        Case PresetChangeType.MainSupplierWithoutPriceChange
                            ' No query runs: each group gets the primary supplier, with price,
                            ' flag and note left as Nothing.
                            Dim aSupplierID As Integer = Config.Configuration(Of Config.[Global].Products.General).O().IDDodavatelPrimarni
                            For Each _ProductGroupID As Integer In ProductGroupIDsWithItemID.Keys
                                If objChanges.ContainsKey(_ProductGroupID) = False Then
                                    objChanges.Add(
                                        _ProductGroupID,
                                        New PresetChange(
                                            InventoryID,
                                            _ProductGroupID,
                                            ProductGroupIDsWithItemID(_ProductGroupID),
                                            aSupplierID,
                                            Nothing,
                                            Nothing,
                                            Nothing
                                            )
                                        )
                                End If
                            Next

                        ' Proposes only the ignore flag. Saving such a change through
                        ' SavePresetItem stores the flag in the existing row.
                        Case PresetChangeType.SetIsIgnored

                            ' Every requested group gets True; this change type never proposes
                            ' False.
                            For Each ProductGroupID As Integer In ProductGroupIDsWithItemID.Keys
                                If objChanges.ContainsKey(ProductGroupID) = False Then
                                    objChanges.Add(
                                        ProductGroupID,
                                        New PresetChange(
                                            InventoryID,
                                            ProductGroupID,
                                            ProductGroupIDsWithItemID(ProductGroupID),
                                            Nothing,
                                            Nothing,
                                            True,
                                            Nothing
                                            )
                                        )
                                End If
                            Next

                        Case PresetChangeType.SetNote

                            ' The same PresetNote text is proposed for every group, with the other
                            ' values left as Nothing; a Nothing note yields changes with no values
                            ' at all.
                            For Each ProductGroupID As Integer In ProductGroupIDsWithItemID.Keys
                                If objChanges.ContainsKey(ProductGroupID) = False Then
                                    objChanges.Add(
                                        ProductGroupID,
                                        New PresetChange(
                                            InventoryID,
                                            ProductGroupID,
                                            ProductGroupIDsWithItemID(ProductGroupID),
                                            Nothing,
                                            Nothing,
                                            Nothing,
                                            PresetNote
                                            )
                                        )
                                End If
                            Next

                        Case PresetChangeType.SetOneSupplierAndCurrentPurchasePrice

                            ' Needs PresetSupplierID; without it no query runs and no change is
                            ' proposed.
                            If PresetSupplierID IsNot Nothing Then
                                ' Restricted to that supplier's level-2 products. Unlike the
                                ' cheapest-supplier cases, archived products are not excluded.
                                sqlCommand = " 
	SELECT		SKLAD_Produkty.ID_Parent			ProductGroupID, 
				SKLAD_Produkty.ID_Dodavatel			SupplierID, 
				SKLAD_Produkty.Cena_Nakupni			Cena_Nakupni
	FROM		SKLAD_Produkty						WITH (NOLOCK)  
	WHERE		SKLAD_Produkty.ID_Parent IN ( " & String.Join(",", ProductGroupIDsWithItemID.Keys) & " ) 
			AND	SKLAD_Produkty.ID_Level = 2 
			AND	SKLAD_Produkty.ID_Dodavatel = " & If(PresetSupplierID IsNot Nothing, PresetSupplierID, Nothing) & " "
                                oCMD.CommandText = sqlCommand
                                oCMD.CommandTimeout = 30 * 60

                                While oCMD.Read
                                    Dim mProductGroupID As Integer = oCMD.Reader("ProductGroupID").ToString.ToInt32(-1)
                                    Dim mSupplierID As Integer = oCMD.Reader("SupplierID").ToString.ToInt32(-1)
                                    Dim mPrice As Double = oCMD.Reader("Cena_Nakupni").ToString.ToDouble
                                    If mProductGroupID > 0 And mPrice > 0 Then
                                        ' The first positive-price row read for a group is kept,
                                        ' not the lowest; later rows of the same group are
                                        ' ignored.
                                        If objChanges.ContainsKey(mProductGroupID) = False Then
                                            objChanges.Add(
                                                mProductGroupID,
                                                New PresetChange(
                                                    InventoryID,
                                                    mProductGroupID,
                                                    ProductGroupIDsWithItemID(mProductGroupID),
                                                    mSupplierID,
                                                    mPrice,
                                                    Nothing,
                                                    Nothing
                                                    )
                                                )
                                        End If
                                    End If
                                End While
                            End If

                        Case PresetChangeType.SetOneSupplierAndRefferencePrice

                            If PresetSupplierID IsNot Nothing Then
                                ' The price comes from the group row itself through the self-join
                                ' on ID_Parent, so all rows of one group carry the same price. The
                                ' chosen supplier's products only decide which groups appear.
                                sqlCommand = " 
	SELECT		Product.ID_Parent				ProductGroupID, 
				Product.ID_Dodavatel			SupplierID, 
				ProductGroup.Cena_Nakupni		Cena_Nakupni
	FROM		SKLAD_Produkty		Product				WITH (NOLOCK)  
	LEFT JOIN	SKLAD_Produkty		ProductGroup		WITH (NOLOCK)	ON	ProductGroup.ID = Product.ID_Parent  
	WHERE		Product.ID_Parent IN ( " & String.Join(",", ProductGroupIDsWithItemID.Keys) & " ) 
			AND	Product.ID_Level = 2 
			AND	Product.ID_Dodavatel = " & If(PresetSupplierID IsNot Nothing, PresetSupplierID, Nothing) & " "
                                oCMD.CommandText = sqlCommand
                                oCMD.CommandTimeout = 30 * 60

                                While oCMD.Read
                                    Dim mProductGroupID As Integer = oCMD.Reader("ProductGroupID").ToString.ToInt32(-1)
                                    Dim mSupplierID As Integer = oCMD.Reader("SupplierID").ToString.ToInt32(-1)
                                    Dim mPrice As Double = oCMD.Reader("Cena_Nakupni").ToString.ToDouble
                                    ' A group whose own purchase price is not above zero gets no
                                    ' change, even when the supplier has products in it.
                                    If mProductGroupID > 0 And mPrice > 0 Then
                                        If objChanges.ContainsKey(mProductGroupID) = False Then
                                            objChanges.Add(
                                                mProductGroupID,
                                                New PresetChange(
                                                    InventoryID,
                                                    mProductGroupID,
                                                    ProductGroupIDsWithItemID(mProductGroupID),
                                                    mSupplierID,
                                                    mPrice,
                                                    Nothing,
                                                    Nothing
                                                    )
                                                )
                                        End If
                                    End If
                                End While
                            End If

                    End Select

                    Return objChanges
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' Any failure, including one partway through reading, discards the partial
                    ' results and returns an empty list.
                    Return New SortedList(Of Integer, PresetChange)
                End Try

            End Using
        End Function
#End Region
    End Class
End Namespace
