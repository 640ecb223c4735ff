' Models invoices as a list holder plus an InvoiceItem that carries header data, payment state and
' product lines, and exports one invoice as XML or as two semicolon-separated CSV layouts. The
' amount still due is derived as the VAT-inclusive price minus the paid amount, and both IsClosed
' and the XML export read it. Every export walks Products, which neither constructor assigns, so
' callers must set it first. The two CSV exports share CsvField for quoting text fields.
Imports System.Text

Namespace Entities
    ''' <summary>
    ''' The constructor creates an empty Items list, so callers can add entries straight away.
    ''' </summary>
    Public Class Invoices
        Public Property Items As List(Of InvoiceItem)

        Public Sub New()
            Items = New List(Of InvoiceItem)
        End Sub
    End Class

    Public Class InvoiceItem
        Public Property ID As Integer
        Public Property Number As String
        Public Property IssueDate As Date
        Public Property DUZP As Date
        Public Property DueDate As Date
        Public Property TypeName As String
        Public Property TypeID As Integer
        Public Property Price As Double
        Public Property PriceWithVAT As Double

        Public Property PriceWithVATPayed As Double

        ''' <summary>
        ''' Computed on each read and never stored. With PriceWithVAT 1210 and 1000 paid it returns
        ''' 210, and a payment of 1250 gives -40.
        ''' </summary>
        Public ReadOnly Property PriceWithVATToPay As Double
            Get
                Return PriceWithVAT - PriceWithVATPayed
            End Get
        End Property

        Public Property CurrencyCode As String
        Public Property CurrencySymbol As String
        Public Property CurrencyFormatMask As String

        ''' <summary>
        ''' Type 8 needs the balance to be zero within 0.009 either way, so an overpaid type-8 invoice stays open
        ''' while other types close.
        ''' </summary>
        Public ReadOnly Property IsClosed As Boolean
            Get
                ' Hack 
                If TypeID = 8 Then Return Math.Abs(PriceWithVATToPay) < 0.009
                ' Types other than 8 close on any balance below 0.009, including negative ones: a
                ' remaining 0.005 or an overpaid -40 both return True, while 0.01 returns False.
                Return PriceWithVATToPay < 0.009
            End Get
        End Property

        Public Property Notes As String

        Public Property Products As List(Of InvoiceProduct)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Takes typeID last, after notes. Products is left Nothing here and must be assigned
        ''' before any export.
        ''' </summary>
        Public Sub New(id As Integer, number As String, issueDate As Date, duzp As Date, dueDate As Date, typeName As String, price As Double, priceWithVAT As Double, priceWithVATPayed As Double, currencyCode As String, currencySymbol As String, currencyFormatMask As String, notes As String, typeID As Integer)
            Me.ID = id
            Me.Number = number
            Me.IssueDate = issueDate
            Me.DUZP = duzp
            Me.DueDate = dueDate
            Me.TypeName = typeName
            Me.Price = price
            Me.PriceWithVAT = priceWithVAT
            Me.PriceWithVATPayed = priceWithVATPayed
            Me.CurrencyCode = currencyCode
            Me.CurrencySymbol = currencySymbol
            Me.CurrencyFormatMask = currencyFormatMask
            Me.Notes = notes
            Me.TypeID = typeID
        End Sub

        ''' <summary>
        ''' Builds an XML document whose root element holds a single Invoice element. That element
        ''' has header attributes and an Items child with one Item per product, and the method
        ''' returns the whole text including the declaration. Dates use ToShortDateString and
        ''' numbers use ToString, both under the current culture, so the same invoice serializes
        ''' differently on differently configured threads. CurrencyCode and CurrencyFormatMask are
        ''' not written.
        ''' </summary>
        Public Function GetXMLFormat() As String
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            Dim elm As Xml.XmlElement
            Dim attr As Xml.XmlAttribute

            elm = xmlDoc.CreateElement("Ixleza.XMLService")
            xmlDoc.AppendChild(elm)

            ' tvorba uzlu pro vsechny předměty
            Dim itemsNode As Xml.XmlNode

            ' tvorba uzlu pro jeden předmět
            Dim itemNode As Xml.XmlNode
            ' tvorba atribitu v uzlu jednoho předmětu

            Dim itemElm As Xml.XmlElement
            itemElm = xmlDoc.CreateElement("Invoice")
            elm.AppendChild(itemElm)

            attr = xmlDoc.CreateAttribute("ID")
            attr.Value = Me.ID.ToString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("Number")
            attr.Value = Me.Number
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("IssueDate")
            attr.Value = Me.IssueDate.ToShortDateString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("DUZP")
            attr.Value = Me.DUZP.ToShortDateString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("DueDate")
            attr.Value = Me.DueDate.ToShortDateString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("TypeName")
            attr.Value = Me.TypeName
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("Price")
            attr.Value = Me.Price.ToString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("PriceWithVAT")
            attr.Value = Me.PriceWithVAT.ToString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("PriceWithVATPayed")
            attr.Value = Me.PriceWithVATPayed.ToString()
            itemElm.Attributes.Append(attr)

            ' Written from the derived property, so it equals PriceWithVAT minus PriceWithVATPayed
            ' as computed at the moment of export.
            attr = xmlDoc.CreateAttribute("PriceWithVATToPay")
            attr.Value = Me.PriceWithVATToPay.ToString()
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("CurrencySymbol")
            attr.Value = Me.CurrencySymbol
            itemElm.Attributes.Append(attr)

            attr = xmlDoc.CreateAttribute("Notes")
            attr.Value = Me.Notes
            itemElm.Attributes.Append(attr)


            ' Items is added after all invoice attributes and is present even when there are no
            ' products.
            itemsNode = xmlDoc.CreateElement("Items")
            itemElm.AppendChild(itemsNode)

            ' Throws if Products is Nothing; an empty list leaves an empty Items element.
            For Each item In Me.Products
                itemNode = xmlDoc.CreateElement("Item")
                itemsNode.AppendChild(itemNode)

                'počáteční hodnoty
                attr = xmlDoc.CreateAttribute("ID")
                attr.Value = item.ID.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("TypeID")
                attr.Value = item.TypeID.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("GroupID")
                attr.Value = item.GroupID.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("ProductID")
                attr.Value = item.ProductID.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("GroupCode")
                ' Each product value goes through ToString, so a product field holding Nothing
                ' throws here, whereas the CSV exports turn missing text into an empty field.
                attr.Value = item.GroupCode.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("ProductCode")
                attr.Value = item.ProductCode.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("Name")
                attr.Value = item.Name.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("Manufacturer")
                attr.Value = item.Manufacturer.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("Amount")
                attr.Value = item.Amount.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("PerPieceRetailPrice")
                attr.Value = item.PerPieceRetailPrice.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("PerPieceRetailPriceWithVAT")
                attr.Value = item.PerPieceRetailPriceWithVAT.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("PerPiecePrice")
                attr.Value = item.PerPiecePrice.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("PerPiecePriceWithVAT")
                attr.Value = item.PerPiecePriceWithVAT.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("TotalPrice")
                attr.Value = item.TotalPrice.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("TotalPriceWithVAT")
                attr.Value = item.TotalPriceWithVAT.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("Discount")
                attr.Value = item.Discount.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("TypeName")
                attr.Value = item.TypeName.ToString()
                itemNode.Attributes.Append(attr)

                attr = xmlDoc.CreateAttribute("DeliveryNoteNumber")
                attr.Value = item.DeliveryNoteNumber.ToString()
                itemNode.Attributes.Append(attr)
            Next

            Return xmlDoc.OuterXml
        End Function

        ''' <summary>
        ''' Writes a header row, then one row per product. Each row gives the product's code, mark,
        ''' quantity and unit price, followed by the invoice's own dates, number and notes repeated
        ''' on every row. With no products the result is the header alone.
        ''' </summary>
        Public Function GetCSVFormat() As String
            Dim sb As New StringBuilder
            sb.AppendLine("Code;Mark;Quantity;UnitPriceWithoutVAT;Name;IssueDate;DueDate;InvoiceNumber;Notes;")

            For Each item In Products
                ' Text fields containing a semicolon, quote or line break are enclosed in quotes.
                ' Null strings join as empty, and Amount and PerPiecePrice
                ' follow the current culture.
                sb.AppendLine(CsvField(item.GroupCode) + ";" + CsvField(item.Manufacturer) + ";" + CStr(item.Amount) + ";" + CStr(item.PerPiecePrice) + ";" + CsvField(item.Name) + ";" + IssueDate.ToShortDateString() + ";" + DueDate.ToShortDateString() + ";" + CsvField(Number) + ";" + CsvField(Notes))
            Next
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Quotes a value only when it holds a semicolon, double quote, carriage return or line
        ''' feed, and doubles any inner quotes. Otherwise the value is returned unchanged, and
        ''' Nothing becomes an empty string. For example 12"x becomes "12""x" and a;b becomes "a;b".
        ''' </summary>
        Friend Shared Function CsvField(value As String) As String
            If value Is Nothing Then Return ""
            If value.IndexOfAny(New Char() {";"c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return value
            Return """" + value.Replace("""", """""") + """"
        End Function

        ''' <summary>
        ''' Produces a shorter four-column layout with only product code, mark, quantity and unit
        ''' price, and no invoice header data.
        ''' </summary>
        Public Function GetCSVApsiFormat() As String
            Dim sb As New StringBuilder
            sb.AppendLine("Code;Mark;Quantity;UnitPriceWithoutVAT")

            For Each item In Products
                ' The unit price has every comma replaced by a dot, so a culture with a decimal
                ' comma turns 12,5 into 12.5. Amount still goes through CStr under the current
                ' culture.
                sb.AppendLine(CsvField(item.GroupCode) + ";" + CsvField(item.Manufacturer) + ";" + CStr(item.Amount) + ";" + item.PerPiecePrice.ToString().Replace(",", "."))
            Next
            Return sb.ToString
        End Function
    End Class
End Namespace
