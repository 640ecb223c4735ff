' Represents purchased order lines used when evaluating promotions. PurchasedItem is an immutable
' record of one order line with its catalogue and product classification IDs, quantity, prices in
' home and foreign currency, currency and exchange rate. PurchasedItems is an integer-keyed sorted
' list of these records that sums prices across all of its entries.
Imports Ixleza.ElvaLia.Culture
Namespace Marketing.Promotions

    ''' <summary> Nakoupená položka </summary>
    Public Class PurchasedItem

#Region "Property"
        ''' <summary>
        ''' The -1, zero, Nothing, _notset and 1.0 initialisers never survive, because the only
        ''' constructor assigns every property.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property IDOrder As Integer = -1
        Public ReadOnly Property OrderDate As Date = Nothing
        Public ReadOnly Property IDCatalogItem As Integer = -1
        Public ReadOnly Property IDProductGroup As Integer = -1
        Public ReadOnly Property IDProductSubGroup As Integer = -1
        Public ReadOnly Property IDProductSortiment As Integer = -1
        Public ReadOnly Property Qty As Double = 0
        Public ReadOnly Property TotalPrice As Double = 0
        Public ReadOnly Property TotalPriceForeign As Double = 0
        Public ReadOnly Property Currency As Currencies = Currencies._notset
        Public ReadOnly Property ExRate As Double = 1.0

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Both prices are stored exactly as passed and nothing is converted through ExRate here,
        ''' so keeping TotalPrice and TotalPriceForeign consistent is up to the caller.
        ''' </summary>
        Public Sub New(ID As Integer, IDOrder As Integer, OrderDate As Date, IDCatalogItem As Integer, IDProductGroup As Integer, IDProductSubGroup As Integer, IDProductSortiment As Integer,
                       Qty As Double, TotalPrice As Double, TotalPriceForeign As Double, Currency As Currencies, ExRate As Double)
            Me._ID = ID
            Me._IDOrder = IDOrder
            Me._OrderDate = OrderDate
            Me._IDCatalogItem = IDCatalogItem
            Me._IDProductGroup = IDProductGroup
            Me._IDProductSubGroup = IDProductSubGroup
            Me._IDProductSortiment = IDProductSortiment
            Me._Qty = Qty
            Me._TotalPrice = TotalPrice
            Me._TotalPriceForeign = TotalPriceForeign
            Me._Currency = Currency
            Me._ExRate = ExRate
        End Sub

#End Region

    End Class

    ''' <summary> Nakoupené položky </summary>
    Public Class PurchasedItems
        Inherits SortedList(Of Integer, PurchasedItem)

#Region "Property"

        ''' <summary> Celková suma </summary>
        Public ReadOnly Property TotalAmount As Double
            Get
                ' Sums TotalPrice over every entry, so an empty list yields 0. For example, lines
                ' of 100 and 50 give 150.
                Dim res As Double = 0
                For Each item As PurchasedItem In Me.Values
                    res += item.TotalPrice
                Next
                Return res
            End Get
        End Property

        ''' <summary> Celková suma v cizí měně </summary>
        Public ReadOnly Property TotalAmountForeign As Double
            Get
                ' Adds TotalPriceForeign of every entry as plain numbers without consulting each
                ' item's Currency or ExRate, so entries in different currencies are summed
                ' together.
                Dim res As Double = 0
                For Each item As PurchasedItem In Me.Values
                    res += item.TotalPriceForeign
                Next
                Return res
            End Get
        End Property

#End Region

    End Class

End Namespace
