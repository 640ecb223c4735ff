' Aggregates one item's stock across a main location, a list of other locations and a separate
' distribution amount, and answers presence and quantity questions per location ID.
' OtherStocksTotalAmount skips entries in OtherStocks whose ID equals the main stock's, so a main
' location repeated in the list is not counted twice; IsOnStock builds on that sum. The
' limited-amount formatters follow the same 5/10/100 capping as StockDisposition.GetLimitedAmount
' but add a guard for negative or NaN totals. The lookups need MainStock and OtherStocks to be
' non-null; the parameterless constructor supplies empty ones.
Namespace Entities
    <Serializable()>
    Public Class StockState

#Region "Properties"

        Public ReadOnly Property IsOnStock As Boolean
            Get
                ' Tests the combined total, not each part: main 0, others 2 and distribution 0
                ' give True, and all three at 0 give False.
                Return MainStock.Amount + OtherStocksTotalAmount + DistributionAmount > 0
            End Get
        End Property

        Public ReadOnly Property OtherStocksTotalAmount As Double
            Get
                Dim total As Double = 0

                ' Example: main ID 1 holding 4 and others [ID 1: 4, ID 2: 3] give 3, not 7.
                For Each st As StockDisposition In OtherStocks
                    If st.StockID <> MainStock.StockID Then
                        total += st.Amount
                    End If
                Next

                Return total
            End Get
        End Property

#Region "Properties"

        Public Property MainStock As StockDisposition
        Public Property OtherStocks As List(Of StockDisposition)
        Public Property DistributionAmount As Double

#End Region

#End Region

#Region "Constructors"

        Public Sub New()
            Me.MainStock = New StockDisposition
            Me.OtherStocks = New List(Of StockDisposition)
        End Sub

        ''' <summary>
        ''' Keeps references to the passed objects. A Nothing argument here makes the lookup methods
        ''' throw when they dereference it.
        ''' </summary>
        Public Sub New(mainStock As StockDisposition, otherStocks As List(Of StockDisposition))
            Me.MainStock = mainStock
            Me.OtherStocks = otherStocks
            Me.DistributionAmount = 0
        End Sub

        Public Sub New(mainStock As StockDisposition, otherStocks As List(Of StockDisposition), distributionAmount As Double)
            Me.MainStock = mainStock
            Me.OtherStocks = otherStocks
            Me.DistributionAmount = distributionAmount
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Checks presence by ID only, regardless of amount.
        ''' </summary>
        Public Function HasStock(id As Integer) As Boolean
            Return Me.MainStock.StockID = id OrElse Me.OtherStocks.Exists(Function(x) x.StockID = id)
        End Function

        ''' <summary>
        ''' The main stock wins when its ID matches; for duplicate IDs in OtherStocks, Find uses the
        ''' first. An unknown ID returns Nothing, which is False as a Boolean, so a missing location
        ''' and an empty one both give False.
        ''' </summary>
        Public Function HasOnStock(id As Integer) As Boolean
            If Me.MainStock.StockID = id Then
                Return Me.MainStock.Amount > 0

            ElseIf Me.OtherStocks.Exists(Function(x) x.StockID = id) Then
                Return Me.OtherStocks.Find(Function(x) x.StockID = id).Amount > 0

            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Uses the same lookup order as HasOnStock, and an unknown ID gives 0.
        ''' </summary>
        Public Function OnStockAmount(id As Integer) As Double
            If Me.MainStock.StockID = id Then
                Return Me.MainStock.Amount

            ElseIf Me.OtherStocks.Exists(Function(x) x.StockID = id) Then
                Return Me.OtherStocks.Find(Function(x) x.StockID = id).Amount

            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Limit 0 gives an empty string. A negative or NaN total makes Not amount &gt;= 0 true and
        ''' returns 0, which converts to "0". Otherwise the caps apply, for example limit 5 with
        ''' total 6 gives "&gt; 5". Any other limit returns the plain total.
        ''' </summary>
        Public Function GetOtherStocksLimitedAmount(limit As Double) As String

            Dim amount As Double = OtherStocksTotalAmount

            If limit = 0 Then
                Return ""
            Else

                If Not amount >= 0 Then
                    Return 0
                Else
                    If limit = 5 Then
                        Return If(amount > 5, "> 5", amount.ToString)
                    ElseIf limit = 10 Then
                        Return If(amount > 10, "> 10", amount.ToString)
                    ElseIf limit = 100 Then
                        Return If(amount > 100, "> 100", amount.ToString)

                    End If
                    Return amount.ToString

                End If

            End If

        End Function

        ''' <summary>
        ''' Applies the same rules to DistributionAmount alone: limit 100 with 250 gives "&gt; 100",
        ''' and an amount of -2 gives "0".
        ''' </summary>
        Public Function GetDistributionStocksLimitedAmount(limit As Double) As String

            Dim amount As Double = DistributionAmount

            If limit = 0 Then
                Return ""
            Else
                If Not amount >= 0 Then
                    Return 0
                Else
                    If limit = 5 Then
                        Return If(amount > 5, "> 5", amount.ToString)
                    ElseIf limit = 10 Then
                        Return If(amount > 10, "> 10", amount.ToString)
                    ElseIf limit = 100 Then
                        Return If(amount > 100, "> 100", amount.ToString)

                    End If
                    Return amount.ToString
                End If

            End If

        End Function

#End Region

    End Class
End Namespace
