' Models a commission dashboard. A Dashboard subclass holds the beneficiary, the currencies and
' the month items. Each DashboardItem owns the subitems for its month, and each DashboardSubitem
' converts its amount with that month's exchange rate. The item constructor reads the dashboard's
' CurrencyForeign and IDBeneficiary, so both must be set before any item is created. Totals,
' groupings and counts are recomputed from SubItems on every property read.
Namespace Commissions

    Public MustInherit Class Dashboard


        Protected HistoryMonths As Integer = 24

        Public Property IDBeneficiary As Integer = -1
        Public Property Items As New SortedList(Of String, DashboardItem)
        Public Property CurrencyForeign As ElvaLia.Culture.CurrencyInfo = Nothing
        Public Property CurrencyBase As ElvaLia.Culture.CurrencyInfo = Nothing

        Protected Sub New()

        End Sub


    End Class


    Public Class DashboardItem

        Public ReadOnly Property Dashboard As Dashboard = Nothing
        Public ReadOnly Property Month As Integer = 0
        Public ReadOnly Property Year As Integer = 0
        Public ReadOnly Property SubItems As New List(Of DashboardSubitem)
        Public ReadOnly Property ExRate As ERP.Culture.ExRates.ExchangeRate = Nothing


        ''' <summary>
        ''' The rate is fetched for the first day of the given month, so Month must be 1 to 12 or
        ''' New Date throws. _Dashboard is assigned first because the lookup reads Me.Dashboard, and
        ''' a Nothing CurrencyForeign fails here.
        ''' </summary>
        Public Sub New(Dashboard As Dashboard, Year As Integer, Month As Integer)
            _Dashboard = Dashboard
            _ExRate = ERP.Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes._base, Me.Dashboard.CurrencyForeign.ID, New Date(Year, Month, 1), Dashboard.IDBeneficiary)
            _Year = Year
            _Month = Month
        End Sub

        Public ReadOnly Property SummaryValueForeign As Double
            Get
                Dim value As Double = 0
                For Each item In Me.SubItems
                    value += item.AmountForeign
                Next
                Return value
            End Get
        End Property

        Public ReadOnly Property SummaryValue As Double
            Get
                Dim value As Double = 0
                For Each item In Me.SubItems
                    value += item.Amount
                Next
                Return value
            End Get
        End Property

        ''' <summary>
        ''' Groups subitems by ProductCode, keeping their SubItems order inside each group; keys
        ''' come out sorted by code.
        ''' </summary>
        Public ReadOnly Property ItemsByProduct As SortedList(Of String, List(Of DashboardSubitem))
            Get
                Dim list As New SortedList(Of String, List(Of DashboardSubitem))
                For Each item In Me.SubItems
                    If list.ContainsKey(item.ProductCode) Then
                        list.Item(item.ProductCode).Add(item)
                    Else
                        list.Add(item.ProductCode, New List(Of DashboardSubitem))
                        list.Item(item.ProductCode).Add(item)
                    End If
                Next
                Return list
            End Get
        End Property

        ''' <summary>
        ''' Same grouping keyed by CustomerName, so different customers sharing a name land in one
        ''' group.
        ''' </summary>
        Public ReadOnly Property ItemsByCustomer As SortedList(Of String, List(Of DashboardSubitem))
            Get
                Dim list As New SortedList(Of String, List(Of DashboardSubitem))
                For Each item In Me.SubItems
                    If list.ContainsKey(item.CustomerName) Then
                        list.Item(item.customerName).Add(item)
                    Else
                        list.Add(item.CustomerName, New List(Of DashboardSubitem))
                        list.Item(item.CustomerName).Add(item)
                    End If
                Next
                Return list
            End Get
        End Property

        ''' <summary>
        ''' Counts distinct customer names, not IDCustomer values, so two customers with the same
        ''' name count once.
        ''' </summary>
        Public ReadOnly Property CustomerCount As Integer
            Get
                Dim list As New List(Of String)
                For Each item In Me.SubItems
                    If Not list.Contains(item.CustomerName) Then list.Add(item.CustomerName)
                Next
                Return list.Count
            End Get
        End Property

        ''' <summary>
        ''' Counts subitems regardless of Qty, so one subitem with Qty 3 still counts as one.
        ''' </summary>
        Public ReadOnly Property LicenceCount As Integer
            Get
                Return Me.SubItems.Count
            End Get

        End Property


    End Class

    Public Class DashboardSubitem

        Public ReadOnly Property Item As DashboardItem = Nothing
        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property IDCustomer As Integer
        Public ReadOnly Property CustomerName As String = ""
        Public ReadOnly Property ProductName As String = ""
        Public ReadOnly Property ProductCode As String = ""
        Public ReadOnly Property Qty As Double = 1
        Public ReadOnly Property Amount As Double = 0
        ''' <summary>
        ''' Uses the parent month's rate: when Divide is set the amount is multiplied, otherwise
        ''' divided; for example Amount 250 with exRate 25 and Divide unset gives 10.
        ''' </summary>
        Public ReadOnly Property AmountForeign As Double
            Get
                If Item.ExRate.Divide Then
                    Return Me.Amount * Item.ExRate.exRate
                Else
                    Return Me.Amount / Item.ExRate.exRate
                End If

            End Get
        End Property
        Public ReadOnly Property DocumentExRate As Double = 1

        Public Sub New(Item As DashboardItem, ID As Integer, IDCustomer As Integer, CustomerName As String, ProductName As String, ProductCode As String, Qty As Double, Amount As Double, DocumentExRate As Double)
            _Item = Item
            _ID = ID
            _IDCustomer = IDCustomer
            _CustomerName = CustomerName
            _ProductCode = ProductCode
            _ProductName = ProductName
            _Qty = Qty
            _Amount = Amount
            _DocumentExRate = DocumentExRate
        End Sub

    End Class


End Namespace
