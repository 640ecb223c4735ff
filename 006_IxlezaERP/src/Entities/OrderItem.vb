' Holds serializable order data, a header plus product lines, and turns it into two text exports:
' an XML document with one Order element and its Items, and a semicolon-separated CSV with one row
' per product. Both exports loop over Products, which no constructor fills, so it must be assigned
' first. SetPricesFromIvoiceProforma overwrites the header totals and the matching line prices
' from an issued invoice, matching lines by ID. DeliveryNotes is a separate holder for
' delivery-note items and their state codes.
Imports System.Runtime.Serialization
Imports Ixleza.ERP.Payments
Imports System.Text
Imports System.Xml

Namespace Entities

    ''' <summary>
    ''' Every property of the class carries DataMember, so the whole order, including customer and
    ''' payment fields, takes part in data-contract serialization.
    ''' </summary>
    <DataContract()>
    Public Class OrderItem
        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property Number As String
        <DataMember()>
        Public Property PaymentGatewayID As String
        <DataMember()>
        Public Property CustomerName As String
        <DataMember()>
        Public Property CustomerAddress As Address
        <DataMember()>
        Public Property CustomerPhone As String
        <DataMember()>
        Public Property CustomerEmail As String
        <DataMember()>
        Public Property IssueDate As Date
        <DataMember()>
        Public Property Type As Orders.Types
        <DataMember()>
        Public Property Recipient As String
        <DataMember()>
        Public Property RecipientEmail As String
        <DataMember()>
        Public Property Transport As String
        <DataMember()>
        Public Property SubordinatedTransport As String
        <DataMember()>
        Public Property SubordinatedTransportValue As Double
        <DataMember()>
        Public Property PaymentMethod As PaymentMethods
        <DataMember()>
        Public Property PaymentGatewayStatus As Documents.Orders.Customer.PaymentGatewayStatus
        <DataMember()>
        Public Property Price As Double
        <DataMember()>
        Public Property PriceWithVAT As Double
        <DataMember()>
        Public Property CurrencyCode As String
        <DataMember()>
        Public Property CurrencySymbol As String
        <DataMember()>
        Public Property CurrencyFormatMask As String
        <DataMember()>
        Public Property Notes As String
        ''' <summary>
        ''' Stays Nothing until the caller assigns a list, because none of the three constructors
        ''' creates one.
        ''' </summary>
        <DataMember()>
        Public Property Products As List(Of OrderProduct)

        ''' <summary>
        ''' Leaves every property at its default, with Products and all strings Nothing.
        ''' </summary>
        Sub New()
        End Sub
        ''' <summary>
        ''' Variant without customer details: CustomerName, CustomerAddress, CustomerPhone and
        ''' CustomerEmail stay Nothing, as do Products and PaymentGatewayStatus.
        ''' </summary>
        Sub New(id As Integer, number As String, paymentGatewayID As String, issueDate As Date, type As Orders.Types, recipient As String, recipientEmail As String, transport As String, subordinatedTransport As String, subordinatedTransportValue As Double, paymentMethod As PaymentMethods, price As Double, priceWithVAT As Double, currencyCode As String, currencySymbol As String, currencyFormatMask As String, notes As String)
            Me.ID = id
            Me.Number = number
            Me.PaymentGatewayID = paymentGatewayID
            Me.IssueDate = issueDate
            Me.Type = type
            Me.Recipient = recipient
            Me.RecipientEmail = recipientEmail
            Me.Transport = transport
            Me.SubordinatedTransport = subordinatedTransport
            Me.SubordinatedTransportValue = subordinatedTransportValue
            Me.PaymentMethod = paymentMethod
            Me.Price = price
            Me.PriceWithVAT = priceWithVAT
            Me.CurrencyCode = currencyCode
            Me.CurrencySymbol = currencySymbol
            Me.CurrencyFormatMask = currencyFormatMask
            Me.Notes = notes
        End Sub

        ''' <summary>
        ''' Same as the shorter constructor but also sets the four customer fields;
        ''' PaymentGatewayStatus and Products are still left unset.
        ''' </summary>
        Sub New(id As Integer, number As String, paymentGatewayID As String, customerName As String, customerAddress As Address, customerPhone As String, customerEmail As String, issueDate As Date, type As Orders.Types, recipient As String, recipientEmail As String, transport As String, subordinatedTransport As String, subordinatedTransportValue As Double, paymentMethod As PaymentMethods, price As Double, priceWithVAT As Double, currencyCode As String, currencySymbol As String, currencyFormatMask As String, notes As String)
            Me.ID = id
            Me.Number = number
            Me.PaymentGatewayID = paymentGatewayID
            Me.CustomerName = customerName
            Me.CustomerAddress = customerAddress
            Me.CustomerPhone = customerPhone
            Me.CustomerEmail = customerEmail
            Me.IssueDate = issueDate
            Me.Type = type
            Me.Recipient = recipient
            Me.RecipientEmail = recipientEmail
            Me.Transport = transport
            Me.SubordinatedTransport = subordinatedTransport
            Me.SubordinatedTransportValue = subordinatedTransportValue
            Me.PaymentMethod = paymentMethod
            Me.Price = price
            Me.PriceWithVAT = priceWithVAT
            Me.CurrencyCode = currencyCode
            Me.CurrencySymbol = currencySymbol
            Me.CurrencyFormatMask = currencyFormatMask
            Me.Notes = notes
        End Sub

        ''' <summary>
        ''' Exports only part of the order as XML. Customer, payment, recipient email, subordinated
        ''' transport and currency symbol or mask fields are not written, and numbers and dates use
        ''' the current culture's formatting.
        ''' </summary>
        Public Function GetXMLFormat() As String
            Dim result As New XmlDocument

            ' The declaration must be the first child, so it is appended before the root element.
            result.AppendChild(result.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            Dim xmlAtt As XmlAttribute
            Dim root As XmlElement = result.CreateElement("Ixleza.XMLService")
            result.AppendChild(root)

            Dim xmlOrder As XmlElement = result.CreateElement("Order")
            root.AppendChild(xmlOrder)
            ' Each statement creates an attribute, sets its text and attaches it, reusing the one
            ' xmlAtt variable; the attribute order in the output follows the order of these lines.
            xmlAtt = result.CreateAttribute("ID") : xmlAtt.Value = Me.ID.ToString() : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("Number") : xmlAtt.Value = Me.Number : xmlOrder.Attributes.Append(xmlAtt)
            ' ToShortDateString depends on the thread culture, so the same date may be written in
            ' different layouts on different machines.
            xmlAtt = result.CreateAttribute("IssueDate") : xmlAtt.Value = Me.IssueDate.ToShortDateString() : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("Type") : xmlAtt.Value = Me.Type.ToString() : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("Recipient") : xmlAtt.Value = Me.Recipient : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("Transport") : xmlAtt.Value = Me.Transport : xmlOrder.Attributes.Append(xmlAtt)
            ' Double.ToString also uses the current culture, so a price of 12.5 can come out as
            ' "12,5" where the decimal separator is a comma.
            xmlAtt = result.CreateAttribute("Price") : xmlAtt.Value = Me.Price.ToString() : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("PriceWithVAT") : xmlAtt.Value = Me.PriceWithVAT.ToString() : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("CurrencyCode") : xmlAtt.Value = Me.CurrencyCode : xmlOrder.Attributes.Append(xmlAtt)
            xmlAtt = result.CreateAttribute("Notes") : xmlAtt.Value = Me.Notes : xmlOrder.Attributes.Append(xmlAtt)

            Dim xmlItems As XmlNode = result.CreateElement("Items")
            xmlOrder.AppendChild(xmlItems)
            ' One Item element per product, in list order, all under a single Items element.
            For Each product In Me.Products
                Dim xmlItem As XmlNode = result.CreateElement("Item")
                xmlItems.AppendChild(xmlItem)
                xmlAtt = result.CreateAttribute("ID") : xmlAtt.Value = product.ID.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("GroupID") : xmlAtt.Value = product.GroupID.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("ProductID") : xmlAtt.Value = product.ProductID.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("GroupCode") : xmlAtt.Value = product.GroupCode.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("ProductCode") : xmlAtt.Value = product.ProductCode.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("Name") : xmlAtt.Value = product.Name.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("Manufacturer") : xmlAtt.Value = product.Manufacturer.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("Amount") : xmlAtt.Value = product.Amount.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("Price") : xmlAtt.Value = product.Price.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("PriceWithVAT") : xmlAtt.Value = product.PriceWithVAT.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("Discount") : xmlAtt.Value = product.Discount.ToString() : xmlItem.Attributes.Append(xmlAtt)
                xmlAtt = result.CreateAttribute("State") : xmlAtt.Value = product.State.ToString() : xmlItem.Attributes.Append(xmlAtt)
            Next

            Return result.OuterXml
        End Function

        ''' <summary>
        ''' Builds a CSV with a fixed header and one row per product, in the header's column order.
        ''' Number, GroupCode, Manufacturer and Name go through InvoiceItem.CsvField. Amount and
        ''' PricePerPiece are concatenated as culture-formatted numbers without it.
        ''' </summary>
        Public Function GetCSVFormat() As String
            Dim s As New StringBuilder()
            s.AppendLine("OrderID;Date;Code;Mark;Name;Quantity;UnitPriceWithoutVAT")
            For Each product In Me.Products
                ' Every row repeats the order Number and date. For example, Number "A1" with a
                ' product of Amount 2 and PricePerPiece 10.5 ends in ";2;10.5" under a culture
                ' that uses a dot as decimal separator.
                s.AppendLine(InvoiceItem.CsvField(Number) & ";" & IssueDate.ToShortDateString & ";" & InvoiceItem.CsvField(product.GroupCode) & ";" & InvoiceItem.CsvField(product.Manufacturer) & ";" & InvoiceItem.CsvField(product.Name) & ";" & product.Amount & ";" & product.PricePerPiece.ToString)
            Next
            Return s.ToString()
        End Function
        ''' <summary>
        ''' Copies foreign-currency prices from an issued invoice into this order. Invoice items
        ''' whose IDOrderItem matches no product are skipped, and products with no matching invoice
        ''' item keep their previous prices.
        ''' </summary>
        Sub SetPricesFromIvoiceProforma(invoiceProforma As Documents.Invoices.Issued.Invoice)
            'us aktuálnymi cenami z faktúry
            Me.Price = CDbl(invoiceProforma.Amount.TotalWithoutVATForeign)
            Me.PriceWithVAT = CDbl(invoiceProforma.Amount.TotalForeign)
            For Each lItm In invoiceProforma.Items
                ' Find returns the first product with that ID, so if IDs repeat only the first one
                ' is updated.
                If Me.Products.Exists(Function(x) x.ID = lItm.IDOrderItem) Then
                    Me.Products.Find(Function(x) x.ID = lItm.IDOrderItem).Price = lItm.Amount.TotalPriceCustomerForeign
                    Me.Products.Find(Function(x) x.ID = lItm.IDOrderItem).PriceWithVAT = lItm.Amount.TotalPriceCustomerIncVATForeign
                    Me.Products.Find(Function(x) x.ID = lItm.IDOrderItem).PricePerPiece = lItm.Amount.UnitPriceCustomerForeign
                End If
            Next
        End Sub
    End Class
    ''' <summary>
    ''' One product line of an order; its VAT-inclusive rounded total is computed from other members
    ''' rather than stored.
    ''' </summary>
    <DataContract()>
    Public Class OrderProduct
        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property GroupID As Integer
        <DataMember()>
        Public Property ProductID As Integer
        <DataMember()>
        Public Property GroupCode As String
        <DataMember()>
        Public Property ProductCode As String
        <DataMember()>
        Public Property Name As String
        <DataMember()>
        Public Property Manufacturer As String
        <DataMember()>
        Public Property Amount As Double
        <DataMember()>
        Public Property PricePerPiece As Double
        <DataMember()>
        Public Property Price As Double
        <DataMember()>
        Public Property PriceWithVAT As Double
        ''' <summary>
        ''' Derived value; the setter discards anything written to it, so the result always comes
        ''' from the current PricePerPiece, VATRate and Amount.
        ''' </summary>
        <DataMember()>
        Public Property PriceWithVATRounded As Integer
            Get
                ' The unit price plus VAT is rounded to two decimals with halves away from zero,
                ' then multiplied by Amount, and CLng rounds the product to a whole number. For
                ' example, PricePerPiece 9.99 and VATRate 20 give 11.988, which rounds to 11.99;
                ' times Amount 3 this is 35.97, which becomes 36. CLng rounds exact halves to even
                ' (36.5 becomes 36), and Discount is not applied.
                Return CInt(CLng(Math.Round(PricePerPiece * (((VATRate / 100) + 1)), 2, MidpointRounding.AwayFromZero) * Amount))
            End Get
            Private Set(value As Integer)
            End Set
        End Property
        ''' <summary>
        ''' Percentage: 20 means 20 percent, because the getter above divides it by 100.
        ''' </summary>
        <DataMember()>
        Public Property VATRate As Double
        <DataMember()>
        Public Property Discount As Double
        ''' <summary>
        ''' Written to XML by enum name through ToString.
        ''' </summary>
        <DataMember()>
        Public Property State As States
        ''' <summary>
        ''' PriceWithVATRounded has no parameter because it is always derived.
        ''' </summary>
        Public Sub New(id As Integer, groupID As Integer, productID As Integer, groupCode As String, productCode As String, name As String, manufacturer As String, amount As Double, pricePerPiece As Double, price As Double, priceWithVAT As Double, vatRate As Double, discount As Double, state As States)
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
        ''' Implicit values 0, 1 and 2 in the order listed; Completed is the default for an unset
        ''' State.
        ''' </summary>
        Public Enum States
            Completed
            PartiallyCompleted
            Unaccomplished
        End Enum
    End Class
    ''' <summary>
    ''' Holder for delivery-note items together with the codes used for their confirmation and
    ''' billing state.
    ''' </summary>
    Public Class DeliveryNotes
        Public Property Items As List(Of DeliveryNoteItem)

        Public Sub New()
            ' Created here so Items is an empty list rather than Nothing right after construction.
            Items = New List(Of DeliveryNoteItem)
        End Sub

        ''' <summary>
        ''' Values are explicit so stored integers map to fixed names. No member has the value 2, so
        ''' casting 2 gives an unnamed value whose ToString is "2". _NA uses -1 to stay apart from
        ''' NotSelected at 0.
        ''' </summary>
        Public Enum ConfirmationStates As Integer
            _NA = -1
            NotSelected = 0
            Approved = 1
            ApprovedWithNote = 3
            NotTaken = 4
            MovedToNextRoute = 5
            OperatorApproved = 6
        End Enum

        ''' <summary>
        ''' Implicit values 0 to 2, so Billed is the default of an unset field.
        ''' </summary>
        Public Enum States As Integer
            Billed
            PartiallyBilled
            Unbilled
        End Enum
    End Class

End Namespace
