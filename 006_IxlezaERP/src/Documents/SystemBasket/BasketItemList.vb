' Loads system basket rows by ID into a keyed list of SystemBasketItem and fills each item from
' one query that joins SKLAD_Kosik to its product and that product's parent in SKLAD_Produkty. It
' can also attach customer and subcustomer price amounts, and it converts loaded items into order
' item creation parameters. The shared GetListOfBasketItems returns the basket row IDs for a
' partner branch and the session's ID_Stredisko, and those IDs can be passed to a constructor.
' Every method logs exceptions through Logger.LogEx and does not rethrow them; it returns an empty
' list, Nothing, or the items filled so far.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Documents.Orders

Namespace Documents.SystemBasket

    Public Class BasketItemList
        Inherits DocumentItemList(Of SystemBasketItem, SystemBasketItem.LoadParams)

        ''' <summary>
        ''' Chooses which quantity must be positive in GetListOfBasketItems; _NA has no matching
        ''' Case there, so like All it adds no quantity condition.
        ''' </summary>
        Public Enum ListOfItemsOptions
            _NA = -1
            OrderOnly = 1
            DeliveryOnly = 2
            OrderAndDelivery = 3
            All = 4
        End Enum


#Region " Constructors "

        ''' <summary>
        ''' Stores the IDs and uses default load parameters; no item is created until
        ''' ProcessInternal runs.
        ''' </summary>
        Public Sub New(ByVal IDs As List(Of Integer))
            MyBase.New()

            Me.IDs = IDs
            Me.Options = New SystemBasketItem.LoadParams
        End Sub
        Public Sub New(ByVal IDs As List(Of Integer), ByVal p As SystemBasketItem.LoadParams)
            MyBase.New()

            Me.IDs = IDs
            Me.Options = p
        End Sub
#End Region

#Region " Methods "

        ''' <summary>
        ''' Seeds one empty SystemBasketItem per ID before querying, so an ID with no matching
        ''' basket row still ends up in the list with default values.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Try
                For Each ID As Integer In Me.IDs
                    Call MyBase.TryAdd(ID, New SystemBasketItem(ID))
                Next

                Using SQL As New SQLCommand
                    Dim q As New Query

                    q.Append("	SELECT		SKLAD_Kosik.ID																				ID,")
                    ' A stored ID_Typ of 0 is reported as type 1, and any other value passes
                    ' through unchanged.
                    q.Append("				CASE WHEN SKLAD_Kosik.ID_Typ = 0 THEN 1 ELSE SKLAD_Kosik.ID_Typ END							TypeID,  ")
                    q.Append("				SKLAD_Kosik.ID_Produkt																		CatalogSubItemID,  ")
                    q.Append("				CatalogItem.ID																				CatalogItemID, ")
                    q.Append("				CatalogItem.TecDoc_BrandName																CatalogItemBrandName, ")
                    q.Append("				CatalogItem.Kod_Zbozi																		CatalogItemCode, ")
                    q.Append("				CatalogSubItem.Kod_Zbozi																	CatalogSubItemCode,  ")
                    q.Append("				SKLAD_Kosik.Poznamka																		Note,  ")
                    q.Append("				SKLAD_Kosik.Mnozstvi_Pozadavek																QuantityToIssue, ")
                    q.Append("				SKLAD_Kosik.Mnozstvi_Objednavka																QuantityToOrder, ")
                    q.Append("				SKLAD_Kosik.Cena_Priplatky																	Cena_Priplatky, ")
                    q.Append("				SKLAD_Kosik.Cena_Priplatky_Cizi																Cena_Priplatky_Cizi, ")
                    q.Append("				SKLAD_Kosik.Cena_Priplatky_DPH																Cena_Priplatky_sDPH, ")
                    q.Append("				SKLAD_Kosik.Cena_Priplatky_DPH_Cizi															Cena_Priplatky_sDPH_Cizi, ")
                    q.Append("				SKLAD_Kosik.Je_CenovaAkce																	IsActionPrice, ")
                    q.Append("				SKLAD_Kosik.ID_Vozidlo																		VehicleID, ")
                    q.Append("				SKLAD_Kosik.Neobjednavat																	DoNotOrder, ")
                    q.Append("				SKLAD_Kosik.Nerezervovat																	DoNotReserve, ")
                    q.Append("				SKLAD_Kosik.ID_Pripad																		BusinessCaseID ")
                    ' The ID list drives the query and the tables are LEFT JOINed, so each key
                    ' yields a row even when SKLAD_Kosik has no record for it.
                    q.Append("	FROM		(SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", Me.Keys.ToList) & ") IDs  ")
                    q.Append("	LEFT JOIN	SKLAD_Kosik						with (nolock)	ON	SKLAD_Kosik.ID = IDs.ID ")
                    q.Append("	LEFT JOIN	SKLAD_Produkty	CatalogSubItem	with (nolock)	ON	CatalogSubItem.ID = SKLAD_Kosik.ID_Produkt ")
                    ' CatalogItem is the parent product of the basket's product through ID_Parent;
                    ' with no parent the CatalogItem columns are null and CatalogItemID reads as
                    ' -1.
                    q.Append("	LEFT JOIN	SKLAD_Produkty	CatalogItem		with (nolock)	ON	CatalogItem.ID = CatalogSubItem.ID_Parent ")
                    SQL.CommandText = q.Text

                    While SQL.Read
                        Dim ID As Integer = SQL.ReadInt32("ID", -1)
                        ' An unmatched key comes back with a null SKLAD_Kosik.ID, which reads as
                        ' -1 and is skipped, leaving its seeded item untouched.
                        If ID > 0 AndAlso Me.ContainsKey(ID) Then
                            With Me(ID)
                                .TypeID = SQL.ReadEnum("TypeID", DocumentItemType.Material)
                                .CatalogSubItemID = SQL.ReadInt32("CatalogSubItemID", -1)
                                .CatalogItemID = SQL.ReadInt32("CatalogItemID", -1)
                                .CatalogItemBrandName = SQL.ReadString("CatalogItemBrandName")
                                .CatalogItemCode = SQL.ReadString("CatalogItemCode")
                                .CatalogSubItemCode = SQL.ReadString("CatalogSubItemCode")
                                .Note = SQL.ReadString("Note")
                                .QuantityToIssue = SQL.ReadDouble("QuantityToIssue")
                                .QuantityToOrder = SQL.ReadDouble("QuantityToOrder")
                                .Cena_Priplatky = SQL.ReadDouble("Cena_Priplatky")
                                .Cena_Priplatky_Cizi = SQL.ReadDouble("Cena_Priplatky_Cizi")
                                .Cena_Priplatky_sDPH = SQL.ReadDouble("Cena_Priplatky_sDPH")
                                .Cena_Priplatky_sDPH_Cizi = SQL.ReadDouble("Cena_Priplatky_sDPH_Cizi")
                                .IsActionPrice = SQL.ReadBoolean("IsActionPrice")
                                .VehicleID = SQL.ReadInt32("VehicleID", -1)
                                .DoNotOrder = SQL.ReadBoolean("DoNotOrder")
                                .DoNotReserve = SQL.ReadBoolean("DoNotReserve")
                                ' Unlike the other ID columns, BusinessCaseID is read without an
                                ' explicit default.
                                .BusinessCaseID = SQL.ReadInt32("BusinessCaseID")
                            End With
                        End If
                    End While
                End Using

                ' Prices are loaded only when requested; GetPrices is queued as a named action and
                ' executed by RunActions.
                If Options.IncludePrices Then
                    Call Me.AddAction(Sub() Call GetPrices(), NameOf(GetPrices))
                End If

                Call Me.RunActions()

            Catch ex As Exception
                ' Any failure is logged and swallowed, and items filled before the failure keep
                ' their values.
                Call Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Makes two loads for all keys, first at the Customer price level into Amount, then at the
        ''' Subcustomer level into AmountSubcustomer, matching each result to its item by ID. A
        ''' returned ID that is not a key throws, and that is logged and ends the method.
        ''' </summary>
        Public Sub GetPrices()
            Try
                Dim tmpList As List(Of DocumentItemAmount)

                tmpList = DocumentItemAmount.LoadItems(Of SystemBasketItem)(Me.Keys.ToList, PriceLevels.Customer)
                For Each i In tmpList
                    Me(i.ID).Amount = i
                Next

                tmpList = DocumentItemAmount.LoadItems(Of SystemBasketItem)(Me.Keys.ToList, PriceLevels.Subcustomer)
                For Each i In tmpList
                    Me(i.ID).AmountSubcustomer = i
                Next
            Catch ex As Exception
                Call Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
#End Region

#Region " Especiálně pro objednat "

#Region " Převedení systémového košíku do kolekce Customer.OrderItem.CreateParams "

        Public Function ConvertToOrderItemCreateParams(ByVal IncludeQuantityToIssue As Boolean, ByVal IncludeQuantityToOrder As Boolean, ByVal SplitItemToIssueAndToOrder As Boolean) As List(Of Customer.OrderItem.CreateParams)
            ' Converts this list's own items with the shared overload.
            Return ConvertToOrderItemCreateParams(Me, IncludeQuantityToIssue, IncludeQuantityToOrder, SplitItemToIssueAndToOrder)
        End Function
        ''' <summary>
        ''' Builds one or two order lines per item from the selected quantities, and only quantities
        ''' above zero produce a line. Example: with QuantityToIssue 2 and QuantityToOrder 3 and
        ''' both included, splitting yields lines of 2 and 3 while not splitting yields one line of
        ''' 5. With IncludeQuantityToOrder False only the 2 is used. Without splitting, issue 4 and
        ''' order -1 give one line of 3.
        ''' </summary>
        Public Shared Function ConvertToOrderItemCreateParams(ByVal BasketItems As BasketItemList, ByVal IncludeQuantityToIssue As Boolean, ByVal IncludeQuantityToOrder As Boolean, ByVal SplitItemToIssueAndToOrder As Boolean) As List(Of Customer.OrderItem.CreateParams)
            Try
                Dim retList As New List(Of Customer.OrderItem.CreateParams)
                For Each vItem As SystemBasketItem In BasketItems.Values
                    Dim CreateParams As Customer.OrderItem.CreateParams = Nothing
                    Dim Qty1 As Double = If(IncludeQuantityToIssue, vItem.QuantityToIssue, 0.0)
                    Dim Qty2 As Double = If(IncludeQuantityToOrder, vItem.QuantityToOrder, 0.0)
                    If SplitItemToIssueAndToOrder Then
                        If Qty1 > 0.0 Then
                            CreateParams = GetNewCreateParams(vItem, Qty1)
                            ' GetNewCreateParams returns Nothing on failure, so the item is
                            ' skipped and the rest still convert.
                            If CreateParams IsNot Nothing Then Call retList.Add(CreateParams)
                        End If
                        If Qty2 > 0.0 Then
                            CreateParams = GetNewCreateParams(vItem, Qty2)
                            If CreateParams IsNot Nothing Then Call retList.Add(CreateParams)
                        End If
                    Else
                        If Qty1 + Qty2 > 0.0 Then
                            CreateParams = GetNewCreateParams(vItem, Qty1 + Qty2)
                            If CreateParams IsNot Nothing Then Call retList.Add(CreateParams)
                        End If
                    End If
                Next
                Return retList
            Catch ex As Exception
                Call Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' An exception discards any lines already built and returns an empty list.
                Return New List(Of Customer.OrderItem.CreateParams)
            End Try
        End Function
        ''' <summary>
        ''' Creates parameters for a new line with ID -1 from the basket item's type, product, given
        ''' quantity and customer-level Amount. It then copies the foreign unit prices and the order
        ''' and reservation flags.
        ''' </summary>
        Private Shared Function GetNewCreateParams(ByVal BasketItem As SystemBasketItem, ByVal Quantity As Double) As Customer.OrderItem.CreateParams
            Try
                Dim CreateParams As Customer.OrderItem.CreateParams = Nothing
                CreateParams = New Customer.OrderItem.CreateItemParams(-1, BasketItem.TypeID, BasketItem.CatalogSubItemID, Quantity, BasketItem.Amount)
                ' ItemAmount is given the same quantity passed to the constructor.
                CreateParams.ItemAmount.Quantity = Quantity

                CreateParams.UnitPriceRetailForeign2 = BasketItem.UnitPriceRetailForeign2
                CreateParams.UnitPriceRetailIncludeVATForeign2 = BasketItem.UnitPriceRetailIncludeVATForeign2
                CreateParams.UnitPriceCustomerForeign2 = BasketItem.UnitPriceCustomerForeign2
                CreateParams.UnitPriceCustomerIncludeVATForeign2 = BasketItem.UnitPriceCustomerIncludeVATForeign2

                CreateParams.VehicleID = BasketItem.VehicleID
                CreateParams.IsActionPrice = BasketItem.IsActionPrice
                CreateParams.DoNotOrder = BasketItem.DoNotOrder
                CreateParams.DoNotReserve = BasketItem.DoNotReserve
                CreateParams.BusinessCaseID = BasketItem.BusinessCaseID

                ' Records the source basket row on the new line.
                CreateParams.SystemBasketItemID = BasketItem.ID
                Return CreateParams
            Catch ex As Exception
                Call Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return Nothing
            End Try
        End Function

#End Region

#Region " Seznam ID položek v košíku. kterého lze používat i na filtrování podle kriterií (např. pouze na odběr apod.) "

        ''' <summary>
        ''' Vrací seznam ID pro požadovaný košík a aktuální středisko. Pokud je zadán předfiltrovaný seznam ID, pak vrátí pouze ta ID, které jsou v seznamu předfiltrovaném
        ''' </summary>
        ''' <param name="PartnerBranchID">ID pobočky zákazníka jehož košík hledáme</param>
        ''' <param name="ItemsSelection">Selekce položek v košíku</param>
        Public Shared Function GetListOfBasketItems(ByVal PartnerBranchID As Integer, ByVal ItemsSelection As ListOfItemsOptions) As List(Of Integer)
            ' An empty pre-filter list means no restriction by ID.
            Return GetListOfBasketItems(PartnerBranchID, ItemsSelection, New List(Of Integer))
        End Function
        ''' <summary>
        ''' Vrací seznam ID pro požadovaný košík a aktuální středisko. Pokud je zadán předfiltrovaný seznam ID, pak vrátí pouze ta ID, které jsou v seznamu předfiltrovaném
        ''' </summary>
        ''' <param name="PartnerBranchID">ID pobočky zákazníka jehož košík hledáme</param>
        ''' <param name="ItemsSelection">Selekce položek v košíku</param>
        ''' <param name="FilteredInIDs">Předfiltrovaný seznam ID, ze kterých se mají vyselektovat požadovaná</param>
        Public Shared Function GetListOfBasketItems(ByVal PartnerBranchID As Integer, ByVal ItemsSelection As ListOfItemsOptions, ByVal FilteredInIDs As List(Of Integer)) As List(Of Integer)
            Using SQL As New SQLCommand
                Try
                    Dim retList As New List(Of Integer)

                    Dim q As New Query
                    q.Append("	SELECT		ID ")
                    q.Append("	FROM		SKLAD_Kosik		with (nolock) ")
                    ' PartnerBranchID and the session's ID_Stredisko are concatenated into the SQL
                    ' text as numbers.
                    q.Append("	WHERE		ID_Zakaznik = " & PartnerBranchID & " ")
                    q.Append("			AND	ID_Stredisko = " & Session.Info.IDStredisko & " ")
                    ' Excludes rows with ID_Stav 2 and rows flagged IS_Deleted or OzveSe, and null
                    ' flags count as 0.
                    q.Append("			AND	ID_Stav != 2 ")
                    q.Append("			AND	isnull(IS_Deleted, 0) = 0 ")
                    q.Append("			AND	isnull(OzveSe, 0) = 0 ")
                    SQL.CommandText = q.Text

                    ' Appends the quantity condition for the selection, where null quantities
                    ' count as 0.0. OrderAndDelivery requires the sum to be positive, so issue 2
                    ' with order -1 still qualifies.
                    Select Case ItemsSelection
                        Case ListOfItemsOptions.All
                            SQL.CommandText &= "  "
                        Case ListOfItemsOptions.DeliveryOnly
                            SQL.CommandText &= "		AND	isnull(Mnozstvi_Pozadavek, 0.0) > 0  "
                        Case ListOfItemsOptions.OrderOnly
                            SQL.CommandText &= "		AND	isnull(Mnozstvi_Objednavka, 0.0) > 0 "
                        Case ListOfItemsOptions.OrderAndDelivery
                            SQL.CommandText &= "		AND	(isnull(Mnozstvi_Pozadavek, 0.0) + isnull(Mnozstvi_Objednavka, 0.0)) > 0 "
                    End Select

                    While SQL.Read
                        ' Skips repeated IDs. With a non-empty FilteredInIDs only IDs present in
                        ' it are kept; for example, rows 5, 7 and 9 with filter [7, 9, 11] give
                        ' [7, 9].
                        If Not retList.Contains(SQL.ReadInt32("ID")) Then
                            If FilteredInIDs.Count = 0 Then
                                retList.Add(SQL.ReadInt32("ID"))
                            Else
                                If FilteredInIDs.Contains(SQL.ReadInt32("ID")) Then retList.Add(SQL.ReadInt32("ID"))
                            End If
                        End If
                    End While
                    Return retList
                Catch ex As Exception
                    Call Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' Any failure is logged and yields an empty list, not a partial one.
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

#End Region

#End Region

    End Class

End Namespace
