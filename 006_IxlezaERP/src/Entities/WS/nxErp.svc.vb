' Defines the data-contract types the web service serializes for stock state, orders, order lines
' and languages, each paired with a same-named entity type in the Global entities namespace. Every
' class has a parameterless constructor plus one that copies fields from its entity, and nested
' collections are converted with LINQ projections: StockState builds StockDisposition objects,
' Orders builds OrderItem objects, and OrderItem builds OrderProduct objects. The stock and
' language converters accept Nothing and keep their defaults, while the order converters read the
' entity directly and so need a non-Nothing argument.
Imports System.Runtime.Serialization

Namespace Entities.WS
    <DataContract(Name:="StockState")>
    Public Class StockState
        <DataMember>
        Public Property IsOnStock As Boolean
        <DataMember>
        Public Property OtherStocksTotalAmount As Double
        <DataMember>
        Public Property MainStock As StockDisposition
        <DataMember>
        Public Property OtherStocks As List(Of StockDisposition)
        <DataMember>
        Public Property DistributionAmount As Double

        ''' <summary>
        ''' Starts OtherStocks as an empty list so code that creates a StockState with New can add
        ''' to it without a null check.
        ''' </summary>
        Public Sub New()
            Me.OtherStocks = New List(Of WS.StockDisposition)
        End Sub
        ''' <summary>
        ''' With a Nothing argument the result has an empty OtherStocks, False for IsOnStock, 0 for
        ''' both amounts and MainStock left as Nothing.
        ''' </summary>
        Public Sub New(ByVal stockState As Global.Ixleza.ERP.Entities.StockState)
            Me.OtherStocks = New List(Of WS.StockDisposition)

            If Not stockState Is Nothing Then
                Me.IsOnStock = stockState.IsOnStock
                Me.OtherStocksTotalAmount = stockState.OtherStocksTotalAmount
                ' MainStock is always wrapped, so a Nothing source MainStock still becomes a
                ' StockDisposition with StockID 0, Amount 0 and ForeignDeliveryTime Nothing, not
                ' Nothing.
                Me.MainStock = New WS.StockDisposition(stockState.MainStock)
                ' Replaces the empty list from the start of the constructor with a projection of
                ' each source disposition; the source OtherStocks must not be Nothing, because
                ' LINQ throws on a null source.
                Me.OtherStocks = (From x In stockState.OtherStocks Select New WS.StockDisposition(x)).ToList
                Me.DistributionAmount = stockState.DistributionAmount
            End If
        End Sub
    End Class

    <DataContract(Name:="StockDisposition")>
    Public Class StockDisposition
        <DataMember>
        Public Property StockID As Integer
        <DataMember>
        Public Property Amount As Double
        <DataMember>
        Public Property ForeignDeliveryTime As String

        Public Sub New()
        End Sub
        ''' <summary>
        ''' ForeignDeliveryTime is not set here and stays Nothing.
        ''' </summary>
        Public Sub New(ByVal stockID As Integer, ByVal amount As Double)
            Me.StockID = stockID
            Me.Amount = amount
        End Sub
        ''' <summary>
        ''' A Nothing argument leaves StockID 0, Amount 0 and ForeignDeliveryTime Nothing.
        ''' </summary>
        Public Sub New(ByVal stockDisposition As Global.Ixleza.ERP.Entities.StockDisposition)
            If Not stockDisposition Is Nothing Then
                Me.StockID = stockDisposition.StockID
                Me.Amount = stockDisposition.Amount
                Me.ForeignDeliveryTime = stockDisposition.ForeignDeliveryTime
            End If
        End Sub
    End Class

    <DataContract(Name:="Orders")>
    Public Class Orders
        ''' <summary>
        ''' The values are explicit and not contiguous (Intraday is 2, Personal 5, StockManufacturer
        ''' 6, Manufacturing 500), so a new member needs its own unused number; [_NA] is -1, outside
        ''' the range of the others.
        ''' </summary>
        Enum Types
            [_NA] = -1
            Common = 0
            Stock = 1
            StockManufacturer = 6
            Intraday = 2
            Personal = 5
            Manufacturing = 500
        End Enum
        Enum PaymentTypes
            [_NA] = -1
            Cash = 1
            WireTransfer = 2
        End Enum
        <DataMember>
        Public Property Items As List(Of OrderItem)

        Public Sub New()
            Me.Items = New List(Of OrderItem)
        End Sub
        ''' <summary>
        ''' The order argument must not be Nothing, since its Items are read with no check.
        ''' </summary>
        Public Sub New(ByVal order As Global.Ixleza.ERP.Entities.Orders)
            Me.Items = New List(Of OrderItem)
            ' Overwrites the list created on the line above with one OrderItem per entity item, in
            ' source order.
            Me.Items = (From x In order.Items Select New OrderItem(x)).ToList
        End Sub
    End Class

    <DataContract(Name:="OrderItem")>
    Public Class OrderItem
        <DataMember>
        Public Property ID As Integer
        <DataMember>
        Public Property Number As String
        <DataMember>
        Public Property IssueDate As DateTime
        <DataMember>
        Public Property Type As WS.Orders.Types
        <DataMember>
        Public Property Recipient As String
        <DataMember>
        Public Property RecipientEmail As String
        <DataMember>
        Public Property Transport As String
        <DataMember>
        Public Property SubordinatedTransport As String
        <DataMember>
        Public Property Price As Double
        <DataMember>
        Public Property PriceWithVAT As Double
        <DataMember>
        Public Property CurrencyCode As String
        <DataMember>
        Public Property CurrencyFormatMask As String
        <DataMember>
        Public Property Notes As String
        <DataMember>
        Public Property DistributedPartnerInfo As String
        <DataMember>
        Public Property Products As List(Of OrderProduct)

        Public Sub New()
            Me.Products = New List(Of OrderProduct)
        End Sub
        ''' <summary>
        ''' Products starts empty, and callers add lines afterwards.
        ''' </summary>
        Public Sub New(id As Integer, number As String, issueDate As DateTime, type As WS.Orders.Types, recipient As String, recipientEmail As String, transport As String, subordinatedTransport As String, price As Double, priceWithVAT As Double, currencyCode As String, currencyFormatMask As String, notes As String, distributedPartnerInfo As String)
            Me.Products = New List(Of OrderProduct)
            Me.ID = id
            Me.Number = number
            Me.IssueDate = issueDate
            Me.Type = type
            Me.Recipient = recipient
            Me.RecipientEmail = recipientEmail
            Me.Transport = transport
            Me.SubordinatedTransport = subordinatedTransport
            Me.Price = price
            Me.PriceWithVAT = priceWithVAT
            Me.CurrencyCode = currencyCode
            Me.CurrencyFormatMask = currencyFormatMask
            Me.Notes = notes
            Me.DistributedPartnerInfo = distributedPartnerInfo
        End Sub
        ''' <summary>
        ''' The orderItem argument must not be Nothing; its Products collection is projected the
        ''' same way Orders projects Items.
        ''' </summary>
        Public Sub New(ByVal orderItem As Global.Ixleza.ERP.Entities.OrderItem)
            Me.Products = New List(Of OrderProduct)
            Me.ID = orderItem.ID
            Me.Number = orderItem.Number
            Me.IssueDate = orderItem.IssueDate
            ' Assigned from the entity's Type, so the entity's values have to match the numbers in
            ' WS.Orders.Types.
            Me.Type = orderItem.Type
            Me.Recipient = orderItem.Recipient
            Me.RecipientEmail = orderItem.RecipientEmail

            Me.Transport = orderItem.Transport
            Me.SubordinatedTransport = orderItem.SubordinatedTransport
            Me.Price = orderItem.Price
            Me.PriceWithVAT = orderItem.PriceWithVAT
            Me.CurrencyCode = orderItem.CurrencyCode
            Me.CurrencyFormatMask = orderItem.CurrencyFormatMask
            Me.Notes = orderItem.Notes
            ' Replaces the empty list set at the top of the constructor with one OrderProduct per
            ' entity product.
            Me.Products = (From x In orderItem.Products Select New OrderProduct(x)).ToList
        End Sub
    End Class

    <DataContract(Name:="OrderProduct")>
    Public Class OrderProduct
        ''' <summary>
        ''' No explicit values, so Completed is 0, PartiallyCompleted 1 and Unaccomplished 2; a
        ''' State that is never set therefore reads as Completed.
        ''' </summary>
        Enum States
            Completed
            PartiallyCompleted
            Unaccomplished
        End Enum

        ''' <summary>
        ''' Properties without an access keyword are Public in a VB class, so these serialize the
        ''' same as the Public ones elsewhere in this file.
        ''' </summary>
        <DataMember>
        Property ID As Integer
        <DataMember>
        Property GroupID As Integer
        <DataMember>
        Property ProductID As Integer
        <DataMember>
        Property GroupCode As String
        <DataMember>
        Property ProductCode As String
        <DataMember>
        Property Name As String
        <DataMember>
        Property Manufacturer As String
        <DataMember>
        Property Amount As Double
        <DataMember>
        Property PricePerPiece As Double
        <DataMember>
        Property Price As Double
        <DataMember>
        Property PriceWithVAT As Double
        <DataMember>
        Property VATRate As Double
        <DataMember>
        Property Discount As Double
        <DataMember>
        Property State As WS.OrderProduct.States

        ''' <summary>
        ''' Leaves every number at 0, every string at Nothing and State at Completed.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal id As Integer, ByVal groupID As Integer, ByVal productID As Integer, ByVal groupCode As String, ByVal productCode As String, ByVal name As String, ByVal manufacturer As String, ByVal amount As Double, ByVal pricePerPiece As Double, ByVal price As Double, ByVal priceWithVAT As Double, ByVal vatRate As Double, ByVal discount As Double, ByVal state As WS.OrderProduct.States)
            Me.ID = id
            Me.GroupID = groupID
            Me.ProductID = productID
            Me.GroupCode = groupCode
            Me.ProductCode = productCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.Amount = amount
            Me.PricePerPiece = pricePerPiece
            Me.Price = price
            Me.PriceWithVAT = priceWithVAT
            Me.VATRate = vatRate
            Me.Discount = discount
            Me.State = state
        End Sub
        ''' <summary>
        ''' The orderProduct argument must not be Nothing; each field is copied one to one, with
        ''' State taken from the entity and so tied to the order of States.
        ''' </summary>
        Public Sub New(ByVal orderProduct As Global.Ixleza.ERP.Entities.OrderProduct)
            Me.ID = orderProduct.ID
            Me.GroupID = orderProduct.GroupID
            Me.ProductID = orderProduct.ProductID
            Me.GroupCode = orderProduct.GroupCode
            Me.ProductCode = orderProduct.ProductCode
            Me.Name = orderProduct.Name
            Me.Manufacturer = orderProduct.Manufacturer
            Me.Amount = orderProduct.Amount
            Me.PricePerPiece = orderProduct.PricePerPiece
            Me.Price = orderProduct.Price
            Me.PriceWithVAT = orderProduct.PriceWithVAT
            Me.VATRate = orderProduct.VATRate
            Me.Discount = orderProduct.Discount
            Me.State = orderProduct.State
        End Sub
    End Class

    <DataContract(Name:="Language")>
    Public Class Language
        <DataMember>
        Public Property ID As Integer
        <DataMember>
        Public Property Name As String
        <DataMember>
        Public Property Code As String
        <DataMember>
        Public Property ISOCode As String
        <DataMember>
        Public Property LocaleCode As String

        ''' <summary>
        ''' ID -1 and empty strings are the defaults for a language with no data, as opposed to
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            Me.ID = -1
            Me.Name = String.Empty
            Me.Code = String.Empty
            Me.ISOCode = String.Empty
            Me.LocaleCode = String.Empty
        End Sub
        ''' <summary>
        ''' The defaults are written first and then overwritten, so passing Nothing for a string
        ''' gives Nothing, not String.Empty; for example a name of Nothing leaves Name as Nothing.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal code As String, ByVal isoCode As String, ByVal localeCode As String)
            Me.ID = -1
            Me.Name = String.Empty
            Me.Code = String.Empty
            Me.ISOCode = String.Empty
            Me.LocaleCode = String.Empty
            Me.ID = id
            Me.Name = name
            Me.Code = code
            Me.ISOCode = isoCode
            Me.LocaleCode = localeCode
        End Sub
        ''' <summary>
        ''' A Nothing argument keeps the defaults, ID -1 and four empty strings, the same result as
        ''' the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal language As Global.Ixleza.ERP.Entities.Language)
            Me.ID = -1
            Me.Name = String.Empty
            Me.Code = String.Empty
            Me.ISOCode = String.Empty
            Me.LocaleCode = String.Empty
            If Not language Is Nothing Then
                Me.ID = language.ID
                Me.Name = language.Name
                Me.Code = language.Code
                Me.ISOCode = language.ISOCode
                Me.LocaleCode = language.LocaleCode
            End If
        End Sub
    End Class
End Namespace
