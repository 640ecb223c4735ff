' Holds one delivery note's header, prices, currency, state and backend confirmation together with
' its product lines, and turns them into two export texts. GetXMLFormat builds an XmlDocument node
' by node and returns its markup, while GetCSVFormat fills a StringBuilder and uses
' InvoiceItem.CsvField to quote text fields. Both read the Products list, which neither
' constructor fills, so it must be set before either export. Dates and numbers go through
' current-culture conversions, so the same note can give different text under other regional
' settings.
Imports System.Text
Imports System.Xml

Namespace Entities

    Public Class DeliveryNoteItem
        Public Property ID As Integer

        Public Property Number As String

        Public Property IssueDate As Date

        Public Property Recipient As String

        Public Property Transport As String

        Public Property Notes As String

        Public Property Price As Double

        Public Property PriceWithVAT As Double

        Public Property CurrencyCode As String

        Public Property CurrencySymbol As String

        Public Property CurrencyFormatMask As String

        ''' <summary>
        ''' State is not a constructor parameter, so unless it is assigned it keeps the value zero,
        ''' and GetXMLFormat writes that value's ToString.
        ''' </summary>
        Public Property State As DeliveryNotes.States

        ''' <summary>
        ''' Message from backend (BLL) - Zpráva ze zadní vrstvy (BLL)
        ''' </summary>
        Public Property ConfirmationState As DeliveryNotes.ConfirmationStates

        ''' <summary>
        ''' Furder information from backend (BLL) - Dodatečná informace ze zadní vrstvy (BLL)
        ''' </summary>
        Public Property ConfirmationNote As String

        ''' <summary>
        ''' Neither constructor sets Products, so it is Nothing until assigned, and the For Each in
        ''' both export methods throws a NullReferenceException while it is Nothing.
        ''' </summary>
        Public Property Products As List(Of DeliveryNoteProduct)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Arguments are positional, and neighbouring parameters often share a type, such as the
        ''' two Double prices and the three currency strings, so swapped arguments still compile;
        ''' State and Products are left unset.
        ''' </summary>
        Public Sub New(id As Integer, number As String, issueDate As Date, recipient As String, transport As String, notes As String, price As Double, priceWithVAT As Double, currencyCode As String, currencySymbol As String, currencyFormatMask As String, confirmationState As DeliveryNotes.ConfirmationStates, confirmationNote As String)
            Me.ID = id
            Me.Number = number
            Me.IssueDate = issueDate
            Me.Recipient = recipient
            Me.Transport = transport
            Me.Notes = notes
            Me.Price = price
            Me.PriceWithVAT = priceWithVAT
            Me.CurrencyCode = currencyCode
            Me.CurrencySymbol = currencySymbol
            Me.CurrencyFormatMask = currencyFormatMask
            Me.ConfirmationState = confirmationState
            Me.ConfirmationNote = confirmationNote
        End Sub

        ''' <summary>
        ''' Builds one Ixleza.XMLService root holding one DeliveryNote element, with one Item per
        ''' product. CurrencyCode, CurrencyFormatMask, ConfirmationState and ConfirmationNote are
        ''' not exported. With an empty Products list the Items element is empty.
        ''' </summary>
        Public Function GetXMLFormat() As String
            Dim xmlDoc As New XmlDocument()

            ' The declaration is appended first so it is the first node and leads the returned
            ' OuterXml text; its utf-8 label is only text, because the method returns a .NET
            ' string, not bytes.
            xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing))

            Dim xAttr As XmlAttribute

            Dim mainNode = xmlDoc.CreateElement("Ixleza.XMLService")
            xmlDoc.AppendChild(mainNode)

            Dim deliveryNote = xmlDoc.CreateElement("DeliveryNote")
            mainNode.AppendChild(deliveryNote)

            xAttr = xmlDoc.CreateAttribute("ID")
            xAttr.Value = Me.ID.ToString
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("Number")
            xAttr.Value = Me.Number
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("IssueDate")
            ' ToShortDateString follows the current culture, so the order of day, month and year
            ' and the separators vary between machines, and the time of day is dropped.
            xAttr.Value = Me.IssueDate.ToShortDateString
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("Recipient")
            xAttr.Value = Me.Recipient
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("Transport")
            xAttr.Value = Me.Transport
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("Price")
            ' Double.ToString without a format uses the current culture, so 1234.5 is written as
            ' 1234.5 under an English culture and as 1234,5 under a Czech one, and whoever parses
            ' the XML must use the same culture.
            xAttr.Value = Me.Price.ToString
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("PriceWithVAT")
            xAttr.Value = Me.PriceWithVAT.ToString
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("CurrencySymbol")
            xAttr.Value = Me.CurrencySymbol
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("Notes")
            xAttr.Value = Me.Notes
            deliveryNote.Attributes.Append(xAttr)

            xAttr = xmlDoc.CreateAttribute("State")
            xAttr.Value = Me.State.ToString
            deliveryNote.Attributes.Append(xAttr)

            Dim items As XmlNode
            items = xmlDoc.CreateElement("Items")
            deliveryNote.AppendChild(items)

            Dim item As XmlNode

            ' Item elements keep the order of the Products list, and their attributes follow the
            ' fixed order in which they are appended below.
            For Each prod In Me.Products
                item = xmlDoc.CreateElement("Item")
                items.AppendChild(item)

                xAttr = xmlDoc.CreateAttribute("ID")
                xAttr.Value = prod.ID.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("TypeID")
                xAttr.Value = prod.TypeID.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("GroupID")
                xAttr.Value = prod.GroupID.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("ProductID")
                xAttr.Value = prod.ProductID.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("GroupCode")
                ' ToString on these String properties throws a NullReferenceException when the
                ' value is Nothing, so each text field of every product must be set, at least to
                ' an empty string, before export.
                xAttr.Value = prod.GroupCode.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("ProductCode")
                xAttr.Value = prod.ProductCode.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("Name")
                xAttr.Value = prod.Name.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("Manufacturer")
                xAttr.Value = prod.Manufacturer.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("Amount")
                ' Amount and the price fields are Doubles formatted by the current culture, in the
                ' same way as the note's Price.
                xAttr.Value = prod.Amount.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("PerPiecePrice")
                xAttr.Value = prod.PerPiecePrice.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("PerPiecePriceWithVAT")
                xAttr.Value = prod.PerPiecePriceWithVAT.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("TotalPrice")
                xAttr.Value = prod.TotalPrice.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("TotalPriceWithVAT")
                xAttr.Value = prod.TotalPriceWithVAT.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("Discount")
                xAttr.Value = prod.Discount.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("TypeName")
                xAttr.Value = prod.TypeName.ToString
                item.Attributes.Append(xAttr)

                xAttr = xmlDoc.CreateAttribute("InvoiceNumber")
                xAttr.Value = prod.InvoiceNumber.ToString
                item.Attributes.Append(xAttr)

            Next

            Return xmlDoc.OuterXml
        End Function

        ''' <summary>
        ''' Writes a header line and then one line per product. Text fields containing a semicolon,
        ''' quote or line break are enclosed in quotes. With no products only the header is returned.
        ''' </summary>
        Public Function GetCSVFormat() As String
            Dim csvDoc As StringBuilder = New StringBuilder
            ' Code is filled from GroupCode, not ProductCode, and Mark is filled from
            ' Manufacturer.
            csvDoc.AppendLine("Code;Mark;Name;Quantity;UnitPriceWithoutVAT")

            For Each prod In Me.Products
                ' Only the three text fields pass through CsvField, while Amount and PerPiecePrice
                ' are joined with & in current-culture form. GroupCode A1, Manufacturer Maker,
                ' Name Bolt, Amount 3 and price 2.5 give A1;Maker;Bolt;3;2.5 under an English
                ' culture and end in ;2,5 under a Czech one, where the comma does no harm because
                ' the separator is a semicolon.
                csvDoc.AppendLine(InvoiceItem.CsvField(prod.GroupCode) & ";" & InvoiceItem.CsvField(prod.Manufacturer) & ";" & InvoiceItem.CsvField(prod.Name) & ";" & prod.Amount & ";" & prod.PerPiecePrice)
            Next

            Return csvDoc.ToString
        End Function
    End Class

End Namespace
