' Holds a basket's items and works out money totals, counts, promo-code and product-ID lists, and
' CSV exports from them whenever a property or method is read. Nothing is cached: every derived
' member reads Items afresh, so editing the list shows up at once. Money totals add each item's
' price total to its surcharges, in net or VAT-inclusive form. Some totals keep only items without
' a promo code, or only products or services. The class is marked Serializable.
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Entities.Questions
Imports Ixleza.ERP.Entities.Search
Imports Ixleza.ERP.Utilities

Namespace Entities

    <Serializable>
    Public Class BasketContent

#Region "Properties"

    ''' <summary>
    ''' Sums TotalPurchase plus TotalSurcharges over all items, and an empty basket gives 0. For
    ''' example, items priced 10 with 2 surcharge and 5 with no surcharge give 17.
    ''' </summary>
    Public ReadOnly Property TotalPurchasePrice As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                tmp += i.Price.TotalPurchase + i.Price.TotalSurcharges
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Only items whose PromoCode equals "" are summed. In VB a Nothing string also equals "", so
    ''' items with no code at all count here too. That matches the IsNullOrEmpty test in
    ''' UsedPromoCodes, so each item falls into exactly one of the two groups.
    ''' </summary>
    Public ReadOnly Property TotalPurchasePriceWithoutPromo As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                If i.PromoCode = "" Then
                    tmp += i.Price.TotalPurchase + i.Price.TotalSurcharges
                End If
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Same sum as TotalPurchasePrice, but with both the item total and the surcharges taken with
    ''' VAT.
    ''' </summary>
    Public ReadOnly Property TotalPurchasePriceWithVAT As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                tmp += i.Price.TotalPurchaseWithVAT + i.Price.TotalSurchargesWithVAT
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalPurchasePriceWithVATWithoutPromo As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                If i.PromoCode = "" Then
                    tmp += i.Price.TotalPurchaseWithVAT + i.Price.TotalSurchargesWithVAT
                End If
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalRetailPrice As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                tmp += i.Price.TotalRetail + i.Price.TotalSurcharges
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalRetailPriceWithVAT As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                tmp += i.Price.TotalRetailWithVAT + i.Price.TotalSurchargesWithVAT
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalAncestorPurchasePrice As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                tmp += i.Price.AncestorTotalPurchaseWithVAT + i.Price.TotalSurcharges
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Differs from TotalAncestorPurchasePrice only in using the VAT-inclusive surcharges. Both use
    ''' AncestorTotalPurchaseWithVAT as the item part.
    ''' </summary>
    Public ReadOnly Property TotalAncestorPurchasePriceWithVAT As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                tmp += i.Price.AncestorTotalPurchaseWithVAT + i.Price.TotalSurchargesWithVAT
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Counts only items typed Product. Items of any other type are left out of both the product
    ''' and the service totals. So product plus service equals TotalPurchasePrice only when every
    ''' item is one of those two types.
    ''' </summary>
    Public ReadOnly Property TotalProductPurchasePrice As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                If i.Type = CatalogItem.Types.Product Then
                    tmp += i.Price.TotalPurchase + i.Price.TotalSurcharges
                End If
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalProductPurchasePriceWithVAT As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                If i.Type = CatalogItem.Types.Product Then
                    tmp += i.Price.TotalPurchaseWithVAT + i.Price.TotalSurchargesWithVAT
                End If
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalServicePurchasePrice As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                If i.Type = CatalogItem.Types.Service Then
                    tmp += i.Price.TotalPurchase + i.Price.TotalSurcharges
                End If
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property TotalServicePurchasePriceWithVAT As Double
        Get
            Dim tmp As Double = 0
            For Each i As BasketContentItem In Items
                If i.Type = CatalogItem.Types.Service Then
                    tmp += i.Price.TotalPurchaseWithVAT + i.Price.TotalSurchargesWithVAT
                End If
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Counts one per product item but returns a Double, like the other count properties.
    ''' </summary>
    Public ReadOnly Property ProductItemsCount As Double
        Get
            Dim _Count As Double = 0
            For Each _Item As BasketContentItem In Items
                If _Item.Type = CatalogItem.Types.Product Then _Count += 1
            Next
            Return _Count
        End Get
    End Property

    Public ReadOnly Property ItemsCount As Double
        Get
            Return Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Uses the same promo test as TotalPurchasePriceWithoutPromo. ItemsCount minus this value is
    ''' the number of items that carry a promo code.
    ''' </summary>
    Public ReadOnly Property ItemsCountWithoutPromo As Double
        Get
            Dim tmp As Integer = 0
            For Each i As BasketContentItem In Items
                If i.PromoCode = "" Then
                    tmp += 1
                End If
            Next
            Return tmp
        End Get
    End Property

    ''' <summary>
    ''' Keyed by item ID, and items with a null or empty code are skipped. Dictionary.Add throws
    ''' ArgumentException if two coded items share an ID. A new dictionary is built on every read.
    ''' </summary>
    Public ReadOnly Property UsedPromoCodes As Dictionary(Of Integer, String)
        Get
            Dim _Result As New Dictionary(Of Integer, String)
            For Each _Item As BasketContentItem In Items
                If Not String.IsNullOrEmpty(_Item.PromoCode) Then _Result.Add(_Item.ID, _Item.PromoCode)
            Next
            Return _Result
        End Get
    End Property

    ''' <summary>
    ''' Each item adds its ProductID and then the keys of its PreselectedProductIDs, in that order.
    ''' For example, ProductID 7 with keys 3 and 9 adds 7, 3, 9. Repeated IDs are kept, not merged.
    ''' </summary>
    Public ReadOnly Property ProductIDsWithSuppliers As List(Of Integer)
        Get
            Dim _Result As New List(Of Integer)

            For Each _Item As BasketContentItem In Items
                _Result.Add(_Item.ProductID)
                For Each _SuppliersItem As KeyValuePair(Of Integer, String) In _Item.PreselectedProductIDs
                    _Result.Add(_SuppliersItem.Key)
                Next
            Next

            Return _Result
        End Get
    End Property

    Public ReadOnly Property AreSomeItemsBoughtWithPoints As Boolean
        Get
            ' List.Exists returns False for an empty basket.
            Return Items.Exists(Function(x) x.IsPurchasedWithPoints)
        End Get
    End Property

    ''' <summary>
    ''' Starts as an empty list, so a new basket reports zero totals and counts without any setup.
    ''' </summary>
    Public Property Items As List(Of BasketContentItem) = New List(Of BasketContentItem)

#End Region

#Region "Methods"

    ''' <summary>
    ''' Writes one "code;amount" or "code;manufacturer;amount" line per item, for example "ABC;3".
    ''' The two checks are separate Ifs. Any other download type gives an empty string, and every
    ''' line ends with a line break from AppendLine.
    ''' </summary>
    Public Function GetCSVString(type As Download.DownloadTypes) As String
        Dim StringBuilderOutput = New System.Text.StringBuilder
        If type = Download.DownloadTypes.BasketCSVCodeAmount Then
            For Each It As Entities.BasketContentItem In Me.Items
                StringBuilderOutput.AppendLine(It.GroupCode & ";" & It.Amount.ToString)
            Next
        End If
        If type = Download.DownloadTypes.BasketCSVCodeManuAmount Then
            For Each It As Entities.BasketContentItem In Me.Items
                StringBuilderOutput.AppendLine(It.GroupCode & ";" & It.Manufacturer & ";" & It.Amount.ToString)
            Next
        End If
        Return StringBuilderOutput.ToString
    End Function

#End Region

#Region "Enums"

    Public Enum ImportType As Integer
        Type1 = 1
        Type2 = 2
        Type3 = 3
    End Enum

#End Region

End Class

End Namespace
