' Holds catalogue price items keyed by product ID and gives each the collection's currency digits
' when it is added. Callers fetch items by position, which follows key order, or by product ID.
Namespace Prices.Product
<Serializable()> Public Class TemporaryCatalogItemPriceResult
    Inherits System.Object
    Private iList As SortedList(Of String, TemporaryCatalogItemPrice)
    Public Property CurrencyDigits As Integer = 2

    Public Sub Clear()
        iList.Clear()
    End Sub
    Public Sub New(ByVal CurrencyDigits As Integer)
        MyBase.New()
        iList = New SortedList(Of String, TemporaryCatalogItemPrice)
        Me.CurrencyDigits = CurrencyDigits
    End Sub
    Public Sub Add(ByVal Item As TemporaryCatalogItemPrice)
        ' Keys are the product ID text plus "_KEY". A second item with the same ID is silently
        ' dropped, so the first one added stays.
        If Not iList.ContainsKey(CStr(Item.IDProdukt) & "_KEY") Then
            ' Digits are copied only when an item is accepted. Changing CurrencyDigits later does
            ' not reach items already stored.
            Item.CurrencyDigits = Me.CurrencyDigits
            iList.Add(CStr(Item.IDProdukt) & "_KEY", Item)
        End If
    End Sub


    Public Default ReadOnly Property Item(ByVal index As Integer) As TemporaryCatalogItemPrice
        Get
            ' The index follows string key order, so IDs 10 and 2 sort as "10_KEY" before "2_KEY",
            ' not by number or insertion.
            Return iList.Values(index)
        End Get
    End Property
    Public ReadOnly Property ItemByIDProdukt(ByVal IDProdukt As Integer) As TemporaryCatalogItemPrice
        Get
            If iList.ContainsKey(CStr(IDProdukt) & "_KEY") Then
                Return iList.Item(CStr(IDProdukt) & "_KEY")
            Else
                ' A missing ID yields a new object built with -1 instead of Nothing.
                Return New TemporaryCatalogItemPrice(-1)
            End If

        End Get
    End Property

    Public ReadOnly Property Count
        Get
            Return iList.Count
        End Get
    End Property


End Class
End Namespace
