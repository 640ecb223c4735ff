' Builds T-SQL text for packing label items and deletes those items by ID. One builder lists
' stored items joined to their label, order, catalog item and users. The other compares ordered
' quantities with quantities already packed, per order and parent catalog item, to show what can
' still be packed. Both builders only return a string for the caller to run. Each collects
' optional filters into one AND-joined condition string and appends a WHERE clause only when that
' string is not empty.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Transportation.PackingLabels

    Public Class PackingLabelItems

#Region "Get"

        ''' <summary>
        ''' Filters apply only when WithConditions is True, and each ID filter applies only when its
        ''' value is above 0, so 0 or -1 means no filter. For example, PackingLabelID=5 and
        ''' OnlyActive=True with the other IDs at 0 give WHERE PackingLabelID = 5 AND ManifestID =
        ''' -1. With WithConditions False, every item row is returned.
        ''' </summary>
        Public Shared Function GetPackingLabelItemsSQLString(PackingLabelID As Integer, OrderID As Integer, CatalogItemID As Integer, OnlyActive As Boolean, WithConditions As Boolean) As String
            Try
                Dim SQLConditions As String = ""

                If WithConditions Then

                    If PackingLabelID > 0 Then
                        ' " AND " is prefixed only when a condition is already present, so the
                        ' first condition never starts with a dangling AND. Every later filter
                        ' uses the same idiom.
                        SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " DOPRAVA_NakladoveListy_Items.PackingLabelID = " & PackingLabelID & " "
                    End If

                    ' "Active" here means the item row still has ManifestID = -1.
                    If OnlyActive Then
                        SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " DOPRAVA_NakladoveListy_Items.ManifestID = -1 "
                    End If

                    If OrderID > 0 Then
                        SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " DOPRAVA_NakladoveListy_Items.OrderID = " & OrderID & " "
                    End If

                    If CatalogItemID > 0 Then
                        SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " DOPRAVA_NakladoveListy_Items.CatalogItemID = " & CatalogItemID & " "
                    End If
                End If

                Dim SQLQuery As String = ""
                ' The isnull defaults make rows with no matching joined record come back with -1
                ' for IDs, '' for text and 0 for numbers instead of NULL. The date, terminal and
                ' ManifestID columns are returned as stored and can still be NULL.
                SQLQuery &= vbNewLine & "	SELECT		DOPRAVA_NakladoveListy_Items.ID										ID, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy_Items.PackingLabelID, -1)				PackingLabelID, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy.Ciselna_Rada, '')						PackingLabelNumber, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy.WarehouseID, -1)						WarehouseID, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy.ID_Doprava, -1)						TransportID, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy_Items.OrderID, -1)					OrderID, "
                SQLQuery &= vbNewLine & "				isnull(OBJEDNAVKY.Cislo_Objednavky, '')								OrderNumber, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy_Items.CatalogItemID, -1)				CatalogItemID, "
                SQLQuery &= vbNewLine & "				isnull(SKLAD_Produkty.Kod_Zbozi, '')								CatalogItemCode, "
                SQLQuery &= vbNewLine & "				isnull(SKLAD_Produkty.TecDoc_BrandName, '')							CatalogItemBrandName, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy_Items.Quantity, 0)					Quantity, "
                SQLQuery &= vbNewLine & "				isnull(SKLAD_Produkty.DINFO_Vaha, 0)								WeightPerPiece, "
                ' WeightTotal is per-piece weight times quantity, for example 2.5 * 4 = 10. If
                ' either value is missing, the result is 0.
                SQLQuery &= vbNewLine & "				isnull(SKLAD_Produkty.DINFO_Vaha, 0) * isnull(DOPRAVA_NakladoveListy_Items.Quantity, 0)	WeightTotal, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy_Items.CreatedUserID, -1)				CreatedUserID, "
                SQLQuery &= vbNewLine & "				isnull(CreatedUser.Uzivatel, '')									CreatedUserName, "
                SQLQuery &= vbNewLine & "				DOPRAVA_NakladoveListy_Items.CreatedDate							CreatedDate, "
                SQLQuery &= vbNewLine & "				DOPRAVA_NakladoveListy_Items.CreatedTerminalSN						CreatedTerminalSN, "
                SQLQuery &= vbNewLine & "				isnull(DOPRAVA_NakladoveListy_Items.UpdatedUserID, -1)				UpdatedUserID, "
                SQLQuery &= vbNewLine & "				isnull(UpdatedUser.Uzivatel, '')									UpdatedUserName, "
                SQLQuery &= vbNewLine & "				DOPRAVA_NakladoveListy_Items.UpdatedDate							UpdatedDate, "
                SQLQuery &= vbNewLine & "				DOPRAVA_NakladoveListy_Items.UpdatedTerminalSN						UpdatedTerminalSN, "
                SQLQuery &= vbNewLine & "				DOPRAVA_NakladoveListy_Items.ManifestID								ManifestID "
                ' All joins are LEFT joins, so an item row is still returned when its label,
                ' order, product or user row is missing. with (nolock) reads without taking shared
                ' locks.
                SQLQuery &= vbNewLine & "	FROM		DOPRAVA_NakladoveListy_Items		with (nolock) "
                SQLQuery &= vbNewLine & "	LEFT JOIN	DOPRAVA_NakladoveListy				with (nolock)	ON	DOPRAVA_NakladoveListy.ID = DOPRAVA_NakladoveListy_Items.PackingLabelID "
                SQLQuery &= vbNewLine & "	LEFT JOIN	OBJEDNAVKY							with (nolock)	ON	OBJEDNAVKY.ID = DOPRAVA_NakladoveListy_Items.OrderID "
                SQLQuery &= vbNewLine & "	LEFT JOIN	SKLAD_Produkty						with (nolock)	ON	SKLAD_Produkty.ID = DOPRAVA_NakladoveListy_Items.CatalogItemID "
                SQLQuery &= vbNewLine & "	LEFT JOIN	std_Uzivatele	CreatedUser		with (nolock)	ON	CreatedUser.ID = DOPRAVA_NakladoveListy_Items.CreatedUserID "
                SQLQuery &= vbNewLine & "	LEFT JOIN	std_Uzivatele	UpdatedUser		with (nolock)	ON	UpdatedUser.ID = DOPRAVA_NakladoveListy_Items.UpdatedUserID  "
                ' Without conditions the query has no WHERE clause at all.
                SQLQuery &= (If(SQLConditions.Length > 0, vbNewLine & "	WHERE		" & SQLConditions, ""))

                Return SQLQuery

            Catch ex As Exception
                ' Any exception is logged and "" is returned, so callers must handle an empty
                ' query string rather than an exception.
                Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Removes all the given rows in one statement. For example, [3, 7] becomes WHERE ID IN
        ''' (3,7). A Nothing or empty list returns without touching the database.
        ''' </summary>
        Public Shared Sub Delete(ItemIDs As List(Of Integer))
            Try
                If ItemIDs Is Nothing OrElse ItemIDs.Count = 0 Then Exit Sub
                Using SQL As New SQLClient.SQLCommand
                    SQL.CommandText = " DELETE FROM DOPRAVA_NakladoveListy_Items WHERE ID IN (" & String.Join(",", ItemIDs) & ")"
                    SQL.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                ' Unlike the builders, this logs the exception and then rethrows it, so the caller
                ' sees the failure.
                Throw
            End Try
        End Sub

#End Region

#Region "GetOrderItemsToPackSQLString"

        ''' <summary>
        ''' Returns one row per order and parent catalog item, with the ordered quantity, the
        ''' quantity packed across all packing labels and the remainder still possible to pack.
        ''' </summary>
        Public Shared Function GetOrderItemsToPackSQLString(PackingLabelID As Integer, OrderID As Integer, CatalogItemID As Integer, OnlyWithSomethingToPack As Boolean)
            Try
                Dim SQLConditions As String = ""

                ' When a label is given, orders must match that label's SystemBranchID, transport
                ' group, inter-branch flag, partner and recipient. Each value is read from the
                ' label row by its own subquery.
                If PackingLabelID > 0 Then
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OBJEDNAVKY.ID_Stredisko = (SELECT SystemBranchID FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = " & PackingLabelID & " ) "
                    ' The label stores a transport service. That service's SkupinaID is compared
                    ' with the order's ID_Doprava, so orders match by group rather than by the
                    ' exact service.
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OBJEDNAVKY.ID_Doprava = (SELECT DOPRAVA_CIS_SeznamDoprav.SkupinaID FROM DOPRAVA_NakladoveListy with (nolock) LEFT JOIN	DOPRAVA_CIS_SeznamDoprav with (nolock) ON DOPRAVA_CIS_SeznamDoprav.ID = DOPRAVA_NakladoveListy.ID_Doprava WHERE DOPRAVA_NakladoveListy.ID = " & PackingLabelID & " ) "
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OBJEDNAVKY.Meziskladova = (SELECT IsInterBranch FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = " & PackingLabelID & " ) "
                    ' For inter-branch orders (Meziskladova = 1), ID_StrediskoZdroj replaces both
                    ' the contact and the recipient. For example, with ID_StrediskoZdroj = 12, the
                    ' label's ID_Partner and ID_Prijemce must both be 12.
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " CASE WHEN OBJEDNAVKY.Meziskladova = 1 THEN OBJEDNAVKY.ID_StrediskoZdroj ELSE OBJEDNAVKY.ID_Kontakt END = (SELECT ID_Partner FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = " & PackingLabelID & " ) "
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " CASE WHEN OBJEDNAVKY.Meziskladova = 1 THEN OBJEDNAVKY.ID_StrediskoZdroj ELSE OBJEDNAVKY.ID_Prijemce END = (SELECT ID_Prijemce FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID = " & PackingLabelID & " ) "
                End If

                ' A specific order is included whatever its PackSeparately value. Without one,
                ' only orders with PackSeparately = 0 are listed.
                If OrderID > 0 Then
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OBJEDNAVKY.ID = " & OrderID & " "
                Else
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OBJEDNAVKY.PackSeparately = 0 "
                End If

                If CatalogItemID > 0 Then
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OrderItems.CatalogItemID = " & CatalogItemID & " "
                End If

                ' This condition is always added, so orders with no type-1 order lines are dropped
                ' and the query always ends up with a WHERE clause.
                SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " OrderItems.OrderID IS NOT NULL "

                If OnlyWithSomethingToPack Then
                    ' For example, ordered 10 and packed 4 gives 6, so the row is kept. Packed 10
                    ' gives 0, so the row is dropped.
                    SQLConditions &= (If(SQLConditions.Length > 0, " AND ", "")) & " isnull(OrderItems.Quantity, 0) - isnull(PackingLabelItems.Quantity, 0) > 0 "
                End If

                Dim SQLQuery As String = ""
                ' ID is the smallest order line ID within the order and parent item group.
                ' QtyToPack is the constant 0 in every row.
                SQLQuery &= vbNewLine & "	SELECT		OrderItems.MinOrderItemID										ID, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.ID													OrderID, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.Datum												OrderDate, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.Cislo_Objednavky										OrderNumber, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.ID_Stredisko											SystemBranchID, "
                SQLQuery &= vbNewLine & "				'(' + isnull(PROVOZOVNY_CIS_Strediska.Number, '') + ') ' + isnull(PROVOZOVNY_CIS_Strediska.Nazev, '')	SystemBranchName, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.ID_Doprava											TransportServiceID, "
                SQLQuery &= vbNewLine & "				DOPRAVA_CIS_SkupinyDoprav.NazevDopravy							TransportServiceName, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.Meziskladova											IsInterBranch, "
                ' The text column is the SQL expression returned by TSQLYesNo for the inter-branch
                ' flag.
                SQLQuery &= vbNewLine & "				" & Culture.Translation.SQLTranslator.TSQLYesNo("OBJEDNAVKY.Meziskladova", "") & "			IsInterBranchText, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.ID_Kontakt											PartnerID, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.Adresa_ODB_Nazev										PartnerName, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.ID_Prijemce											PartnerBranchID, "
                SQLQuery &= vbNewLine & "				OBJEDNAVKY.Adresa_PRJ_Nazev										PartnerBranchName, "
                SQLQuery &= vbNewLine & "				isnull(OrderItems.CatalogItemID, -1)							CatalogItemID, "
                SQLQuery &= vbNewLine & "				SKLAD_Produkty.Kod_Zbozi										CatalogItemCode, "
                SQLQuery &= vbNewLine & "				SKLAD_Produkty.TecDoc_BrandName									CatalogItemBrandName, "
                SQLQuery &= vbNewLine & "				SKLAD_CIS_Nazvy.Nazev											CatalogItemName, "
                SQLQuery &= vbNewLine & "				isnull(OrderItems.Quantity, 0)									QtyOrdered, "
                SQLQuery &= vbNewLine & "				isnull(PackingLabelItems.Quantity, 0)							QtyPacked, "
                SQLQuery &= vbNewLine & "				isnull(OrderItems.Quantity, 0) - isnull(PackingLabelItems.Quantity, 0)	QtyPossibleToPack, "
                SQLQuery &= vbNewLine & "				0																QtyToPack "
                SQLQuery &= vbNewLine & "	FROM		OBJEDNAVKY							with (nolock) "
                SQLQuery &= vbNewLine & "	LEFT JOIN	PROVOZOVNY_CIS_Strediska			with (nolock)	ON	PROVOZOVNY_CIS_Strediska.ID = OBJEDNAVKY.ID_Stredisko "
                SQLQuery &= vbNewLine & "	LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav			with (nolock)	ON	DOPRAVA_CIS_SkupinyDoprav.ID = OBJEDNAVKY.ID_Doprava "
                ' Sums ordered minus cancelled quantity over type-1 lines, grouped by order and
                ' the product's ID_Parent. Lines whose products share a parent therefore collapse
                ' into one row. For example, lines of 5-1 and 3-0 give 7.
                SQLQuery &= vbNewLine & "	LEFT JOIN	(	SELECT		Min(OBJEDNAVKY_Polozky.ID)													MinOrderItemID, "
                SQLQuery &= vbNewLine & "							OBJEDNAVKY_Polozky.ID_Objednavka												OrderID, "
                SQLQuery &= vbNewLine & "							SKLAD_Produkty.ID_Parent														CatalogItemID, "
                SQLQuery &= vbNewLine & "							Sum(isnull(OBJEDNAVKY_Polozky.Mnozstvi, 0) - isnull(OBJEDNAVKY_Polozky.Mnozstvi_Zruseno, 0))	Quantity "
                SQLQuery &= vbNewLine & "					FROM		OBJEDNAVKY_Polozky	with (nolock) "
                SQLQuery &= vbNewLine & "					LEFT JOIN	SKLAD_Produkty		with (nolock)	ON	SKLAD_Produkty.ID = OBJEDNAVKY_Polozky.ID_Produkt "
                SQLQuery &= vbNewLine & "					WHERE		OBJEDNAVKY_Polozky.ID_TypPolozky = 1 "
                SQLQuery &= vbNewLine & "					GROUP BY	OBJEDNAVKY_Polozky.ID_Objednavka, SKLAD_Produkty.ID_Parent "
                SQLQuery &= vbNewLine & "				) OrderItems			ON	OrderItems.OrderID = OBJEDNAVKY.ID "
                ' Code, brand and name come from the parent product row, because CatalogItemID
                ' here is ID_Parent.
                SQLQuery &= vbNewLine & "	LEFT JOIN	SKLAD_Produkty						with (nolock)	ON	SKLAD_Produkty.ID = OrderItems.CatalogItemID "
                SQLQuery &= vbNewLine & "	LEFT JOIN	SKLAD_CIS_Nazvy						with (nolock)	ON	SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev "
                ' Packed quantity is summed over every packing label item of the order and catalog
                ' item, regardless of label or manifest.
                SQLQuery &= vbNewLine & "	LEFT JOIN	(	SELECT		OrderID				OrderID, "
                SQLQuery &= vbNewLine & "								CatalogItemID		CatalogItemID, "
                SQLQuery &= vbNewLine & "								Sum(Quantity)		Quantity "
                SQLQuery &= vbNewLine & "					FROM		DOPRAVA_NakladoveListy_Items			with (nolock) "
                SQLQuery &= vbNewLine & "					GROUP BY	OrderID, CatalogItemID "
                SQLQuery &= vbNewLine & "				) PackingLabelItems		ON	PackingLabelItems.OrderID = OrderItems.OrderID "
                SQLQuery &= vbNewLine & "										AND	PackingLabelItems.CatalogItemID = OrderItems.CatalogItemID "
                SQLQuery &= vbNewLine & "	 "
                SQLQuery &= (If(SQLConditions.Length > 0, vbNewLine & "	WHERE		" & SQLConditions, ""))

                Return SQLQuery

            Catch ex As Exception
                ' On failure the error is logged and "" is returned, as in the other builder.
                Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return ""
            End Try
        End Function

#End Region

    End Class

End Namespace
