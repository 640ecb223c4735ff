Imports Ixleza.ERP.Entities

''' <summary>
''' Tests of the CSV rows of InvoiceItem and of when an invoice counts as closed.
''' </summary>
Public Class InvoiceItemTests

    <Fact>
    Public Sub CsvRowKeepsItsColumnsWhenANameHoldsASemicolon()
        Dim inv As New InvoiceItem(12, "FV-2026-12", New Date(2026, 3, 1), New Date(2026, 3, 1), New Date(2026, 3, 15), "Faktura", 100, 121, 21, "CZK", "Kč", "", "pozn.", 1)
        inv.Products = New List(Of InvoiceProduct) From {
            New InvoiceProduct(1, 0, 40, 41, "OF-1", "P-1", "Filtr; olejový", "Bosch", 2, 50, 60.5, 100, 121, 0, "Zboží", "DL-1")}

        ' Element 0 comes before the product row, so index 1 is the product line;
        ' RemoveEmptyEntries drops empty pieces such as one after a trailing line break.
        Dim row = inv.GetCSVFormat().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)(1)

        ' Group code, maker, quantity 2 and unit price 50 come first. The name holding a semicolon
        ' is wrapped in double quotes, so it stays one column.
        Assert.StartsWith("OF-1;Bosch;2;50;""Filtr; olejový"";", row)
        Assert.EndsWith(";FV-2026-12;pozn.", row)
    End Sub

    <Fact>
    Public Sub TypeEightInvoicePaidUpToARoundingRemainderIsClosed()
        ' In Double, 0.1 + 0.2 is 0.30000000000000004, not 0.3. So this type 8 invoice differs
        ' from fully paid only by that rounding remainder, and it is still expected to be closed.
        Dim inv As New InvoiceItem(12, "ZF-2026-3", New Date(2026, 3, 1), New Date(2026, 3, 1), New Date(2026, 3, 15), "Zálohová faktura", 0.25, 0.3, 0.1 + 0.2, "CZK", "Kč", "", "", 8)

        Assert.True(inv.IsClosed)
    End Sub

End Class
