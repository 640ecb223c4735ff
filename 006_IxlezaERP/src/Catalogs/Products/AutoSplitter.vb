' Splits a requested quantity of a product group across the stock cards of its products in one
' warehouse. The constructor stores the inputs, resolves the group from the product and
' immediately runs SplitItems, so SplittedItems is filled once construction finishes. Allocation
' is capped by group-level stock and per-card stock, optionally keeping the group and card minimum
' or maximum untouched. Any quantity that cannot be covered can be added as one item marked not
' available.
Imports System.Reflection
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Catalogs.Products
Public Class AutoSplitter
    Public Enum NotAvailableBehaviaor
        IncludeNotAvailableQty = 0
        ExcludeNotAvailableQty = 1
    End Enum

    Public Enum StockLimitations
        _NA = -1
        NoLimitation = 0
        LargerThanMinimum = 1
        LargerThanMaximum = 2
    End Enum

#Region " Properties "
    Public Property SplittedItems As New List(Of AutoSplitterItem)
    Public Property IDSkupina As Integer = -1
    Public Property IDSklad As Integer = -1
    Public Property IDProdukt As Integer = -1
    Public Property Qty As Double = 0.0
    Public Property NAB As NotAvailableBehaviaor = NotAvailableBehaviaor.IncludeNotAvailableQty
    Public Property StockLimitation As StockLimitations = StockLimitations._NA
    Public Property IgnoreReservation As Boolean = False
    Public Property FilteredProductIDs As New List(Of Integer)
#End Region

#Region " Constructors "
    Public Sub New(
                    IDProdukt As Integer,
                    IDSklad As Integer,
                    Pozadavek As Double,
                    NAB As NotAvailableBehaviaor,
                    IgnoreReservation As Boolean,
                    StockLimitation As StockLimitations,
                    FilteredProductIDs As List(Of Integer))

        ' Check if we're processing a sub-product
        If CatalogItemBase.IsSubProduct(IDProdukt) Then
            Me.IDProdukt = IDProdukt
        Else
            Me.IDProdukt = -1
        End If

        ' Get product group ID From the requested product
        IDSkupina = CatalogItemProduct.IDCatalogItem(IDProdukt)
        Me.IDSklad = IDSklad
        Qty = Pozadavek
        Me.NAB = NAB
        Me.IgnoreReservation = IgnoreReservation
        Me.StockLimitation = StockLimitation
        ' Nothing becomes an empty list, which drops the product IN filter from the query.
        Me.FilteredProductIDs = If(FilteredProductIDs Is Nothing, New List(Of Integer), FilteredProductIDs)

        SplitItems()

    End Sub
#End Region

#Region " Private Methods "
    Private Sub SplitItems()
        Dim RemainingQty As Double = Qty

        ' Get current store status
        Dim Stock As Double = If(IgnoreReservation, WhsCardGroup.MJZustatek(IDSkupina, IDSklad, False).MJSkladem, WhsCardGroup.MJZustatek(IDSkupina, IDSklad, False).MJDispozice)
        ' Example: group stock 100 with minimum 20 under LargerThanMinimum leaves 80 to allocate;
        ' NoLimitation and _NA leave stock unchanged.
        Select Case StockLimitation
            Case StockLimitations.LargerThanMinimum
                Stock -= WhsCardGroup.Minimum(IDSkupina, IDSklad)

            Case StockLimitations.LargerThanMaximum
                Stock -= WhsCardGroup.Maximum(IDSkupina, IDSklad)
        End Select

        ' A zero or negative request returns here with SplittedItems empty.
        If RemainingQty <= 0 Then Return

        Using scmd As New SQLClient.SQLCommand
            Try
                Dim SQL As New Database.Query
                SQL.Append("	SELECT		SKLAD_Karty.ID, ")
                SQL.Append("				SKLAD_Karty.ID_Produkt, ")
                ' Per-card stock is the FIFO quantity, minus reservations unless they are ignored.
                SQL.Append("				isnull(SKLAD_Karty.MJ_FIFO, 0.00) " & If(IgnoreReservation = False, "  - isnull(SKLAD_Karty.MJ_Rezervace, 0.00) ", " ") & " as Skladem, ")
                SQL.Append("				Minimum_MJ, ")
                SQL.Append("				Maximum_MJ ")
                SQL.Append("	FROM		SKLAD_Karty			with (nolock)  ")
                SQL.Append("	LEFT JOIN	SKLAD_Produkty		with (nolock)	ON	SKLAD_Produkty.ID = SKLAD_Karty.ID_Produkt ")
                SQL.Append("	WHERE		SKLAD_Karty.ID_Sklad = " & IDSklad & " ")
                If FilteredProductIDs.Count > 0 Then
                    SQL.Append("		AND SKLAD_Karty.ID_Produkt IN (" & String.Join(",", FilteredProductIDs) & ") ")
                End If
                SQL.Append("			AND SKLAD_Produkty.ID_Parent = " & IDSkupina & " ")
                SQL.Append("			AND SKLAD_Produkty.ID_Level = 2 ")
                ' The card of the requested product sorts first so it is drawn from before the
                ' other products of the group.
                SQL.Append("	ORDER BY	CASE WHEN SKLAD_Karty.ID_Produkt = " & IDProdukt & " THEN 0 ELSE 1 END ")

                scmd.CommandText = SQL.Text
                Do While scmd.Read
                    ' Once the request or the group stock reaches zero, remaining rows are read
                    ' but skipped.
                    If RemainingQty > 0 And Stock > 0 Then
                        Dim AStockItem As New AutoSplitterItem

                        AStockItem.IDProdukt = scmd.ReadInt32("ID_Produkt", -1)
                        AStockItem.IDSkladKarta = scmd.ReadInt32("ID", -1)
                        ' Example: card 30, remaining 50, group stock 40 gives 30; with card
                        ' minimum 5 under LargerThanMinimum it becomes 25, leaving 25 to request
                        ' and 15 of group stock.
                        AStockItem.QtySplitted = Math.Min(scmd.ReadDouble("Skladem"), Math.Min(RemainingQty, Stock))

                        Select Case StockLimitation
                            Case StockLimitations.LargerThanMinimum
                                AStockItem.QtySplitted -= scmd.ReadDouble("Minimum_MJ")

                            Case StockLimitations.LargerThanMaximum
                                AStockItem.QtySplitted -= scmd.ReadDouble("Maximum_MJ")

                        End Select
                        AStockItem.Available = True

                        ' Zero or negative results are discarded without touching the running
                        ' totals.
                        If AStockItem.QtySplitted > 0 Then
                            RemainingQty -= AStockItem.QtySplitted
                            Stock -= AStockItem.QtySplitted
                            SplittedItems.Add(AStockItem)
                        End If

                    End If
                Loop
                ' With IncludeNotAvailableQty any shortfall becomes one item with Available False;
                ' with ExcludeNotAvailableQty the split simply totals less than Qty.
                If RemainingQty > 0 And NAB = NotAvailableBehaviaor.IncludeNotAvailableQty Then
                    Dim AStockItem As New AutoSplitterItem

                    AStockItem.IDProdukt = IDProdukt
                    AStockItem.IDSkladKarta = WhsCard.GetID(IDProdukt, IDSklad, True)
                    AStockItem.QtySplitted = RemainingQty
                    AStockItem.Available = False
                    RemainingQty = 0.0

                    SplittedItems.Add(AStockItem)
                End If


            Catch ex As Exception
                ' Failures are logged and SplittedItems keeps whatever was added before the error.
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try

        End Using
    End Sub
#End Region

End Class
End Namespace
