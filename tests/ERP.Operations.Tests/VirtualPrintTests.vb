Imports System.IO
Imports Ixleza.ERP.Printing.VirtualPrint

' The printer-mapping file that the virtual print server reads.
Public Class VirtualPrintTests

    <Fact>
    Public Sub MappingFileSavedAndLoaded()
        ' A fresh name per run so the test never reads a file left by another run.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "ops-mapping-" & Guid.NewGuid.ToString("N") & ".xml")
        Try
            Dim m As New Mappings(Date.Now)
            ' Every switch on and every text set, so a field lost on the way through the file
            ' fails an assert.
            m.Add(New Mapping(12, "Faktura", "HP-1", True, True, "lp -d x", 3, 2, "1B69", True, True, "/dev/lp0", PrintCopyTypes.PrintCopyViaPrinterDriver, DuplexType.Vertical, True, "Tray2"))
            ' The second mapping takes the opposite switches and empty texts.
            m.Add(New Mapping(7, "Dodací list", "Zebra", False, False, "", 1, 1, "", False, False, "", PrintCopyTypes.UseGlobalSettings, DuplexType.Simplex, False, ""))
            ' The file is written first; the copy to the database that follows fails here, with no
            ' SQL Server.
            Record.Exception(Sub() Controler.SavePrinterMappings(path, m, "VS1"))

            ' The loaded mappings are keyed by each Mapping's first constructor value, so l(12) is
            ' the first one added and l(7) the second.
            Dim l = Controler.LoadPrinterMappings(path)
            Assert.Equal(2, l.Count)
            Dim a = l(12)
            Assert.Equal("Faktura", a.ReportName)
            Assert.Equal("HP-1", a.LocalPrinter)
            Assert.True(a.GenerateTextOutput)
            Assert.True(a.UseExternalAppForPrint)
            Assert.Equal("lp -d x", a.ExternalAppCommand)
            Assert.Equal(3, a.TextFileLF)
            Assert.Equal(2, a.TextFileLFHeader)
            Assert.Equal("1B69", a.CutPaperSequence)
            Assert.True(a.MappingLocked)
            Assert.Equal("/dev/lp0", a.DirectPortName)
            Assert.Equal(PrintCopyTypes.PrintCopyViaPrinterDriver, a.PrintCopyType)
            Assert.Equal(DuplexType.Vertical, a.DuplexType)
            Assert.True(a.ChangeTargetTray)
            Assert.Equal("Tray2", a.TargetTray)
            Assert.Equal("Zebra", l(7).LocalPrinter)
        Finally
            ' File.Delete ignores a missing file, so cleanup also holds when saving wrote nothing.
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub MissingFileGivesEmptyMappings()
        ' A path that does not exist gives an empty collection, not an exception, dated
        ' Controler.NullDate.
        Dim l = Controler.LoadPrinterMappings(IO.Path.Combine(IO.Path.GetTempPath(), "ops-none-" & Guid.NewGuid.ToString("N") & ".xml"))
        Assert.Equal(0, l.Count)
        Assert.Equal(Controler.NullDate, l.MappingsDate)
    End Sub

End Class
