' Tracks stock per location, broken down by product, supplier and supplier branch, with one main
' location and a list of other locations, some flagged as distributive. Each location is a
' StockDispositionByProductIDs holding StockDispositionByProductIDItem rows. The query methods sum
' row amounts for a product over the main, the non-distributive or the distributive locations, and
' the Add methods merge further rows or locations in. MainStock is Nothing on a new instance until
' it is assigned or set through AddMainStock.
Namespace Entities
    <Serializable()>
    Public Class StockStateByProductIDs

#Region "Properties"

        ''' <summary>
        ''' HasStock and HasOnStock dereference this directly, so they need it assigned first; the
        ''' other methods that read it check for Nothing.
        ''' </summary>
        Public Property MainStock As StockDispositionByProductIDs
        ''' <summary>
        ''' Initialised inline, so a new instance starts with an empty list.
        ''' </summary>
        Public Property OtherStocks As New List(Of StockDispositionByProductIDs)

#End Region

#Region "Constructors"


#End Region

#Region "Methods"
        ''' <summary>
        ''' Checks presence by location ID only; amounts are ignored.
        ''' </summary>
        Public Function HasStock(stockID As Integer) As Boolean
            Return Me.MainStock.StockID = stockID OrElse Me.OtherStocks.Exists(Function(x) x.StockID = stockID)
        End Function

        ''' <summary>
        ''' If the main location matches but lacks the product, the search falls through to
        ''' OtherStocks. Only the first location and the first row found for that ID and product are
        ''' read. Example: rows for product 7 with amounts 0 and then 5 give False.
        ''' </summary>
        Public Function HasOnStock(stockID As Integer, productID As Integer) As Boolean
            If Me.MainStock.StockID = stockID Then
                If Me.MainStock.Items.Exists(Function(x) x.ProductID = productID) Then
                    Return Me.MainStock.Items.Find(Function(x) x.ProductID = productID).Amount > 0

                End If
            End If


            If Me.OtherStocks.Exists(Function(x) x.StockID = stockID) Then
                If Me.OtherStocks.Find(Function(x) x.StockID = stockID).Items.Exists(Function(x) x.ProductID = productID) Then

                    Return Me.OtherStocks.Find(Function(x) x.StockID = stockID).Items.Find(Function(x) x.ProductID = productID).Amount > 0
                End If

            End If
            Return False
        End Function

        ''' <summary>
        ''' Uses the same lookup order as HasOnStock and returns the first matching row's amount,
        ''' not a sum over suppliers, or 0 when nothing matches. Unlike HasOnStock, it tolerates a
        ''' Nothing MainStock.
        ''' </summary>
        Public Function OnStockAmount(stockID As Integer, productID As Integer) As Double
            If Not Me.MainStock Is Nothing Then
                If Me.MainStock.StockID = stockID Then
                    If Me.MainStock.Items.Exists(Function(x) x.ProductID = productID) Then
                        Return Me.MainStock.Items.Find(Function(x) x.ProductID = productID).Amount

                    End If
                End If
            End If


            If Me.OtherStocks.Exists(Function(x) x.StockID = stockID) Then
                If Me.OtherStocks.Find(Function(x) x.StockID = stockID).Items.Exists(Function(x) x.ProductID = productID) Then

                    Return Me.OtherStocks.Find(Function(x) x.StockID = stockID).Items.Find(Function(x) x.ProductID = productID).Amount
                End If
            End If
            Return 0

        End Function

        ''' <summary>
        ''' Sums every row of the main location across all products, and gives 0 when MainStock is
        ''' Nothing.
        ''' </summary>
        Public Function GetMainStockTotalAmount() As Double
            Dim total As Double = 0

            If Not Me.MainStock Is Nothing Then
                For Each item As StockDispositionByProductIDItem In Me.MainStock.Items
                    total += item.Amount
                Next

            End If

            Return total
        End Function

        ''' <summary>
        ''' Supplier rows for the same product add up: rows of 2 and 3 for product 5 give 5.
        ''' </summary>
        Public Function GetMainStockTotalAmount(productID As Integer) As Double
            Dim total As Double = 0

            If Not Me.MainStock Is Nothing Then
                For Each item As StockDispositionByProductIDItem In Me.MainStock.Items
                    If item.ProductID = productID Then
                        total += item.Amount
                    End If
                Next
            End If

            Return total
        End Function

        ''' <summary>
        ''' Excludes the main location and every distributive location. An OtherStocks entry that
        ''' shares the main ID is still counted.
        ''' </summary>
        Public Function GetOtherStocksTotalAmount(productID As Integer) As Double
            Dim total As Double = 0

            For Each otherStock As StockDispositionByProductIDs In Me.OtherStocks
                If Not otherStock.IsDistributive Then
                    For Each item As StockDispositionByProductIDItem In otherStock.Items
                        If item.ProductID = productID Then
                            total += item.Amount
                        End If
                    Next
                End If

            Next

            Return total
        End Function

        ''' <summary>
        ''' Sums the main and all other locations, distributive or not, for each listed product. A
        ''' product listed twice is counted twice: [5, 5] with 3 in stock gives 6. An empty list
        ''' gives 0.
        ''' </summary>
        Public Function GetTotalAmount(productIDs As List(Of Integer)) As Double
            Dim total As Double = 0

            For Each productID As Integer In productIDs
                If Not Me.MainStock Is Nothing Then
                    For Each item As StockDispositionByProductIDItem In Me.MainStock.Items
                        If item.ProductID = productID Then
                            total += item.Amount
                        End If
                    Next
                End If


                For Each otherStock As StockDispositionByProductIDs In Me.OtherStocks
                    For Each item As StockDispositionByProductIDItem In otherStock.Items
                        If item.ProductID = productID Then
                            total += item.Amount
                        End If
                    Next

                Next

            Next

            Return total
        End Function


        ''' <summary>
        ''' Equals GetMainStockTotalAmount(productID) plus GetOtherStocksTotalAmount(productID).
        ''' </summary>
        Public Function GetTotalAmountWithoutDistributiveStocks(productID As Integer) As Double
            Dim total As Double = 0

            If Not Me.MainStock Is Nothing Then
                For Each item As StockDispositionByProductIDItem In Me.MainStock.Items
                    If item.ProductID = productID Then
                        total += item.Amount
                    End If
                Next
            End If


            For Each otherStock As StockDispositionByProductIDs In Me.OtherStocks
                If Not otherStock.IsDistributive Then
                    For Each item As StockDispositionByProductIDItem In otherStock.Items
                        If item.ProductID = productID Then
                            total += item.Amount
                        End If
                    Next
                End If
            Next

            Return total
        End Function

        ''' <summary>
        ''' Counts distributive locations only, across every supplier and branch.
        ''' </summary>
        Public Function GetDistributiveStocksTotalAmount(productID As Integer) As Double
            Dim total As Double = 0

            For Each otherStock As StockDispositionByProductIDs In Me.OtherStocks
                If otherStock.IsDistributive Then
                    For Each item As StockDispositionByProductIDItem In otherStock.Items
                        If item.ProductID = productID Then
                            total += item.Amount
                        End If
                    Next
                End If

            Next

            Return total
        End Function

        ''' <summary>
        ''' A branchID of 0 acts as a wildcard. With branch 3 holding 4 and branch 4 holding 1,
        ''' branchID 3 gives 4 and branchID 0 gives 5.
        ''' </summary>
        Public Function GetDistributiveStocksTotalAmount(productID As Integer, branchID As Integer) As Double
            Dim total As Double = 0

            For Each otherStock As StockDispositionByProductIDs In Me.OtherStocks
                If otherStock.IsDistributive Then
                    For Each item As StockDispositionByProductIDItem In otherStock.Items
                        If item.ProductID = productID And (branchID = item.SupplierBranchID Or branchID = 0) Then
                            total += item.Amount
                        End If
                    Next
                End If

            Next

            Return total
        End Function

        ''' <summary>
        ''' Applies the change to every distributive location. Rows matching product, supplier and
        ''' branch are increased, including all duplicates. If none match, a new row is appended. A
        ''' negative amount decreases the row. With no distributive location, nothing is recorded.
        ''' </summary>
        Public Sub AddDistributiveStockAmount(amount As Double, productID As Integer, supplierID As Integer, supplierBranchID As Integer)
            For Each otherStock As StockDispositionByProductIDs In Me.OtherStocks
                If otherStock.IsDistributive Then
                    ' The test and the update below both match product, supplier and branch.
                    If otherStock.Items.Exists(Function(x) x.ProductID = productID AndAlso x.SupplierID = supplierID AndAlso x.SupplierBranchID = supplierBranchID) Then

                        For Each item As StockDispositionByProductIDItem In otherStock.Items
                            If item.ProductID = productID AndAlso item.SupplierID = supplierID AndAlso item.SupplierBranchID = supplierBranchID Then
                                item.Amount += amount
                            End If
                        Next

                    Else
                        otherStock.Items.Add(New StockDispositionByProductIDItem(productID, supplierID, supplierBranchID, amount))

                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' With a main location already set, the incoming items are appended, and the incoming
        ''' StockID and IsDistributive are ignored. Duplicate product rows are not merged. Otherwise
        ''' the passed object itself becomes MainStock.
        ''' </summary>
        Public Sub AddMainStock(mainStock As StockDispositionByProductIDs)

            If Me.MainStock IsNot Nothing Then
                Me.MainStock.Items.AddRange(mainStock.Items)
            Else
                Me.MainStock = mainStock
            End If

        End Sub

        ''' <summary>
        ''' Merges by StockID: a known ID's items are appended to the first entry with that ID, and
        ''' a new ID adds the passed object. Duplicate product rows stay side by side, so the sum
        ''' methods add them while HasOnStock and OnStockAmount see only the first.
        ''' </summary>
        Public Sub AddOtherStocks(otherStocks As List(Of StockDispositionByProductIDs))

            For Each elm As StockDispositionByProductIDs In otherStocks
                If Me.OtherStocks.Exists(Function(x) x.StockID = elm.StockID) Then
                    Me.OtherStocks.Find(Function(x) x.StockID = elm.StockID).Items.AddRange(elm.Items)
                Else
                    Me.OtherStocks.Add(elm)
                End If

            Next


        End Sub



#End Region

    End Class

    ''' <summary>
    ''' Represents one location's product rows. Items always starts empty, and the one-argument
    ''' constructor marks the location non-distributive.
    ''' </summary>
    <Serializable()>
    Public Class StockDispositionByProductIDs
#Region "Properties"
        Public Property StockID As Integer
        Public Property IsDistributive As Boolean
        Public Property Items As List(Of StockDispositionByProductIDItem)
#End Region

#Region "Constructors"

        Public Sub New(stockID As Integer)
            Me.StockID = stockID
            Me.IsDistributive = False
            Me.Items = New List(Of StockDispositionByProductIDItem)
        End Sub

        Public Sub New(stockID As Integer, isDistributive As Boolean)
            Me.StockID = stockID
            Me.IsDistributive = isDistributive
            Me.Items = New List(Of StockDispositionByProductIDItem)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Represents one product row. Together with ProductID, SupplierID and SupplierBranchID
    ''' identify the row for AddDistributiveStockAmount.
    ''' </summary>
    <Serializable()>
    Public Class StockDispositionByProductIDItem
#Region "Properties"
        Public Property ProductID As Integer
        Public Property SupplierID As Integer
        Public Property SupplierBranchID As Integer
        Public Property Amount As Double

#End Region

#Region "Constructors"
        ''' <summary>
        ''' -1 marks supplier and branch as not given. Such rows never match a positive branchID
        ''' filter but do count under branchID 0.
        ''' </summary>
        Public Sub New(productID As Integer, amount As Double)
            Me.ProductID = productID
            Me.SupplierID = -1
            Me.SupplierBranchID = -1
            Me.Amount = amount
        End Sub

        Public Sub New(productID As Integer, supplierID As Integer, supplierBranchID As Integer, amount As Double)
            Me.ProductID = productID
            Me.SupplierID = supplierID
            Me.SupplierBranchID = supplierBranchID
            Me.Amount = amount
        End Sub
#End Region
    End Class

End Namespace
