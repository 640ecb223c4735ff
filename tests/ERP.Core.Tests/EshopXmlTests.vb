Imports System.Xml
Imports Ixleza.ERP
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Ecommerce.XMLFeed

''' <summary>
''' Both tests build their inputs in memory. The second one sets the shared Loaded flag and the
''' shared EshopConfigurations.List, and puts the flag back afterwards.
''' </summary>
Public Class EshopXmlTests

    <Fact>
    Public Sub InvoiceXmlHoldsTheInvoiceWithWhatIsLeftToPayAndItsItems()
        ' The invoice's XML is parsed with XmlDocument, so the test checks attribute values under
        ' /Ixleza.XMLService/Invoice rather than the exact text.
        Dim inv As New InvoiceItem(12, "FV-2026-12", New Date(2026, 3, 1), New Date(2026, 3, 1), New Date(2026, 3, 15), "Faktura", 100, 121, 21, "CZK", "Kč", "", "pozn.", 1)
        inv.Products = New List(Of InvoiceProduct) From {
            New InvoiceProduct(1, 0, 40, 41, "OF-1", "P-1", "Filtr", "Bosch", 2, 50, 60.5, 100, 121, 0, "Zboží", "DL-1")}

        Dim doc As New XmlDocument
        doc.LoadXml(inv.GetXMLFormat())
        Dim node = doc.SelectSingleNode("/Ixleza.XMLService/Invoice")
        Assert.Equal("FV-2026-12", node.Attributes("Number").Value)
        ' The amount left to pay is expected to be 100, and with that much still open, IsClosed
        ' stays False below.
        Assert.Equal(CDbl(100).ToString(), node.Attributes("PriceWithVATToPay").Value)
        Dim item = doc.SelectSingleNode("/Ixleza.XMLService/Invoice/Items/Item")
        ' The item's attributes carry the group code and the delivery note number that were passed
        ' to InvoiceProduct.
        Assert.Equal("OF-1", item.Attributes("GroupCode").Value)
        Assert.Equal("DL-1", item.Attributes("DeliveryNoteNumber").Value)
        Assert.False(inv.IsClosed)
    End Sub

    <Fact>
    Public Sub StoredFeedEshopsAreReadBackWithTheirIDs()
        ' The settings cache stands for a loaded configuration; nothing reaches the database.
        Config.ConfigurationRepository.Loaded = True
        Try
            ' The list is keyed by configuration ID, so keys 3 and 7 match the ID inside each
            ' entry.
            EshopConfigurations.List = New SortedList(Of Integer, EshopConfiguration) From {
                {3, New EshopConfiguration With {.ID = 3, .Description = "B2C", .EshopVersion = Ecommerce.Version.Version9}},
                {7, New EshopConfiguration With {.ID = 7, .Description = "B2B", .FTPPort = 990}}}

            Dim back = EshopConfigurations.List
            Assert.Equal({3, 7}, back.Keys)
            Assert.Equal("B2C", back(3).Description)
            Assert.Equal(Ecommerce.Version.Version9, back(3).EshopVersion)
            Assert.Equal(990, back(7).FTPPort)
            ' A fresh configuration given only the XML of entry 7 reports ID 7, so the ID travels
            ' inside the XML.
            Assert.Equal(7, New EshopConfiguration With {.XML = back(7).XML}.ID)
        Finally
            ' Resetting Loaded in Finally keeps the faked loaded state from reaching other tests,
            ' even when an assertion fails.
            Config.ConfigurationRepository.Loaded = False
        End Try
    End Sub

End Class
