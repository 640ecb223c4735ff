' Converts per-report printer mappings between a Mappings collection and one XML layout, kept
' either in a file or in the Mappings column of the NETCOM_VirtualServers table. The three loaders
' parse the same way: they find the Mappings element under the root, take its MappingsDate or fall
' back to NullDate, then build one Mapping per Mapping element, with defaults for optional
' attributes. The three SavePrinterMappings overloads build that same layout and pass it to
' SavePrinterMappingsToDB or SavePrinterMappingsToDBByIDRecord; the first two also write it to a
' file first. The loaders and the database writers log and swallow their own exceptions, so
' callers get an empty collection or nothing at all rather than an error. NullDate is the shared
' marker these methods use for a missing mapping date.
Imports System.Xml

Namespace Printing.VirtualPrint

  ''' <summary>
  ''' Reads and writes one XML layout: root Ixleza.VirtualPrintServer, one Mappings element with a
  ''' MappingsDate attribute, and one Mapping element per report with its settings as attributes.
  ''' Every member is Shared.
  ''' </summary>
  Public Class Controler
    ''' <summary>
    ''' Vrátí výchozí prázdné datum vztažené pro tuto třídu
    ''' </summary>
    ''' <remarks>Důvodem je odlišné datum pro tuto třídu od datových typů v DB</remarks>
    Public Shared ReadOnly Property NullDate As Date
      Get
        ' A fresh value is built on each read. The loaders and GetDatePrinterMappingFromDB return
        ' it when no date could be read, so callers detect that case by comparing against
        ' NullDate.
        Return New Date(1900, 1, 1, 0, 0, 0)
      End Get
    End Property

    ''' <summary>
    ''' Načte mapování tiskáren z daného XML
    ''' </summary>
    Public Shared Function LoadPrinterMappings(ByVal FilePath As String) As VirtualPrint.Mappings
      Dim XmlDoc As New XmlDocument

      Try
        ' Load reads and parses the whole file at once. A missing file or malformed XML throws and
        ' ends in the Catch, which returns an empty collection.
        XmlDoc.Load(FilePath)

        Dim LastWriteDate As Date = Controler.NullDate
        ' If the root or the Mappings element is absent, SelectSingleNode returns Nothing and the
        ' chained call throws, so a file without that structure also ends as an empty result. Of
        ' the two, only the MappingsDate attribute is optional.
        If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").Attributes.ItemOf("MappingsDate") IsNot Nothing Then
          ' The attribute text is converted to Date implicitly under the current culture, which
          ' reverses the conversion SavePrinterMappings used to write it. Text that does not parse
          ' throws and discards the whole load, not just the date.
          LastWriteDate = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").Attributes.ItemOf("MappingsDate").Value
        End If

        ' The collection gets the file's date before any item is added, so a Mappings element with
        ' no children still yields a dated, empty collection.
        Dim LoadedMapping As New VirtualPrint.Mappings(LastWriteDate)

        ' Načtu data
        Dim i As Integer = 0
        ' The upper bound is evaluated once, when the loop starts. With zero Mapping elements it
        ' is -1 and the body never runs.
        For i = 0 To XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Count - 1
          ' Each optional attribute follows one pattern: start from a default and overwrite it
          ' only when the attribute exists. A Boolean attribute must hold text that VB can
          ' convert, such as the True or False that SavePrinterMappings writes.
          Dim LoadedMappingLocked As Boolean = False
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("MappingLocked") IsNot Nothing Then
            LoadedMappingLocked = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("MappingLocked").Value
          End If

          Dim LoadedUseExternalApp As Boolean = False
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseExternalApp") IsNot Nothing Then
            LoadedUseExternalApp = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseExternalApp").Value
          End If

          ' Missing string attributes default to an empty string rather than Nothing, so the
          ' Mapping constructor always receives a non-null value for them.
          Dim LoadedUseExternalAppCommand As String = ""
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ExternalAppCommand") IsNot Nothing Then
            LoadedUseExternalAppCommand = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ExternalAppCommand").Value
          End If

          ' Integers are parsed from the attribute text. A non-numeric value throws, and the
          ' entire load, not just this item, falls into the Catch.
          Dim LoadedTextFileLF As Integer = 0
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLF") IsNot Nothing Then
            LoadedTextFileLF = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLF").Value
          End If

          Dim LoadedTextFileLFHeader As Integer = 0
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLFHeader") IsNot Nothing Then
            LoadedTextFileLFHeader = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLFHeader").Value
          End If

          ' The attribute text is passed through unchanged. Any escaping it needs was applied by
          ' XmlDocument when it was saved, and was undone on load.
          Dim LoadedCutPaperESC As String = ""
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("CutPaperESC") IsNot Nothing Then
            LoadedCutPaperESC = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("CutPaperESC").Value
          End If

          Dim LoadedUseDirectPortTransfer As Boolean = False
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseDirectPortTransfer") IsNot Nothing Then
            LoadedUseDirectPortTransfer = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseDirectPortTransfer").Value
          End If

          Dim LoadedDirectPortName As String = ""
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DirectPortName") IsNot Nothing Then
            LoadedDirectPortName = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DirectPortName").Value
          End If

          ' Enum attributes hold the number that SavePrinterMappings wrote with CInt. CInt here
          ' widens it back to the enum without checking that it names a defined member, so a
          ' stored 7 would load as an unnamed PrintCopyTypes value.
          Dim LoadedPrintCopyType As VirtualPrint.PrintCopyTypes = VirtualPrint.PrintCopyTypes.UseGlobalSettings
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("PrintCopyType") IsNot Nothing Then
            LoadedPrintCopyType = CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("PrintCopyType").Value)
          End If
          ' Without a DuplexType attribute, the mapping loads as Simplex.
          Dim LoadedDuplexType As DuplexType = DuplexType.Simplex
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DuplexType") IsNot Nothing Then
            LoadedDuplexType = CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DuplexType").Value)
          End If

          Dim LoadedTargetTray As String = ""
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TargetTray") IsNot Nothing Then
            LoadedTargetTray = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TargetTray").Value
          End If

          ' ChangeTargetTray and TargetTray are read independently, so a file may carry a tray
          ' name while the flag is False.
          Dim LoadedChangeTargetTray As Boolean = False
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ChangeTargetTray") IsNot Nothing Then
            LoadedChangeTargetTray = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ChangeTargetTray").Value
          End If

          ' IDReport, ReportName, LocalPrinter and GenerateTextOutput are read without a presence
          ' check. A Mapping element missing any of them raises NullReferenceException, and the
          ' method returns an empty collection instead of the items read so far. The argument
          ' order must match the Mapping constructor, including ChangeTargetTray before
          ' TargetTray.
          LoadedMapping.Add(New VirtualPrint.Mapping(CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("IDReport").Value), XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ReportName").Value, XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("LocalPrinter").Value, CBool(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("GenerateTextOutput").Value), LoadedUseExternalApp, LoadedUseExternalAppCommand, LoadedTextFileLF, LoadedTextFileLFHeader, LoadedCutPaperESC, LoadedMappingLocked, LoadedUseDirectPortTransfer, LoadedDirectPortName, LoadedPrintCopyType, LoadedDuplexType, LoadedChangeTargetTray, LoadedTargetTray))
        Next

        Return LoadedMapping
      Catch ex As Exception
        ' The exception is logged with this method's identity, and the caller receives an empty
        ' collection dated NullDate. That result looks the same as a file holding no date and no
        ' mappings, so only the log tells the two apart.
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Return New Mappings(NullDate)
      End Try
    End Function

    ''' <summary>
    ''' Načte mapování z dané virtuální tiskárny
    ''' </summary>
    Public Shared Function LoadPrinterMappingsFromDB(ByVal VirtualServerName As String) As Mappings
      Dim XmlDoc As New XmlDocument
      Dim MappingString As String = ""

      Try

        ' The Using block disposes the command on every exit: the early Return when no row
        ' matches, the Return after parsing, and a jump to the Catch.
        Using PrintersCmd As New ElvaLia.SQLClient.SQLCommand
          Dim PrintersRD As Microsoft.Data.SqlClient.SqlDataReader = Nothing
          ' Leading and trailing spaces are trimmed from the stored VirtualServer value but not
          ' from the parameter. For example, a row saved as ' PRN1 ' matches 'PRN1' but not '
          ' PRN1'.
          PrintersCmd.CommandText = "SELECT Mappings FROM NETCOM_VirtualServers WITH (NOLOCK) WHERE LTRIM(RTRIM(VirtualServer))=@VirtualServer"
          ' A Nothing name is sent as an empty string, which matches only rows whose trimmed
          ' VirtualServer is empty.
          PrintersCmd.Parameters.AddWithValue("@VirtualServer", If(VirtualServerName, ""))
          PrintersRD = PrintersCmd.ExecuteReader
          ' Only the first returned row is read. A missing row is reported as an empty collection
          ' dated NullDate, the same result as a failure.
          If PrintersRD.Read = True Then
            ' A NULL Mappings column cannot be converted to String and throws, so it also ends in
            ' the Catch with the empty result.
            MappingString = PrintersRD.Item("Mappings")
          Else
            Return New Mappings(NullDate)
          End If
          ' LoadXml parses the column text as a complete document, root element included. This is
          ' the form SavePrinterMappingsToDB stores through InnerXml.
          XmlDoc.LoadXml(MappingString)

          Dim LastWriteDate As Date = Controler.NullDate ' Nastavím počáteční výchozí datum
          ' The date comes from the XML attribute, not from the table's MappingsDate column; the
          ' two agree only because every writer here stores the same value in both.
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").Attributes.ItemOf("MappingsDate") IsNot Nothing Then
            LastWriteDate = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").Attributes.ItemOf("MappingsDate").Value
          End If

          Dim LoadedMapping As New VirtualPrint.Mappings(LastWriteDate)

          ' Načtu data
          Dim i As Integer = 0
          ' From here on, the parsing matches LoadPrinterMappings attribute for attribute. Any
          ' change to the layout must be made in all three loaders and all three writers.
          For i = 0 To XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Count - 1
            Dim LoadedMappingLocked As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("MappingLocked") IsNot Nothing Then
              ' Same Boolean conversion as in the file loader. Unconvertible text aborts the whole
              ' load.
              LoadedMappingLocked = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("MappingLocked").Value
            End If

            Dim LoadedUseExternalApp As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseExternalApp") IsNot Nothing Then
              LoadedUseExternalApp = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseExternalApp").Value
            End If

            Dim LoadedUseExternalAppCommand As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ExternalAppCommand") IsNot Nothing Then
              LoadedUseExternalAppCommand = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ExternalAppCommand").Value
            End If

            Dim LoadedTextFileLF As Integer = 0
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLF") IsNot Nothing Then
              LoadedTextFileLF = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLF").Value
            End If

            Dim LoadedTextFileLFHeader As Integer = 0
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLFHeader") IsNot Nothing Then
              LoadedTextFileLFHeader = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLFHeader").Value
            End If

            Dim LoadedCutPaperESC As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("CutPaperESC") IsNot Nothing Then
              LoadedCutPaperESC = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("CutPaperESC").Value
            End If

            Dim LoadedUseDirectPortTransfer As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseDirectPortTransfer") IsNot Nothing Then
              LoadedUseDirectPortTransfer = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseDirectPortTransfer").Value
            End If

            Dim LoadedDirectPortName As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DirectPortName") IsNot Nothing Then
              LoadedDirectPortName = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DirectPortName").Value
            End If

            Dim LoadedPrintCopyType As PrintCopyTypes = PrintCopyTypes.UseGlobalSettings
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("PrintCopyType") IsNot Nothing Then
              ' Same unchecked widening from the stored integer to PrintCopyTypes as in the file
              ' loader.
              LoadedPrintCopyType = CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("PrintCopyType").Value)
            End If
            Dim LoadedDuplexType As DuplexType = DuplexType.Simplex
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DuplexType") IsNot Nothing Then
              LoadedDuplexType = CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DuplexType").Value)
            End If

            Dim LoadedTargetTray As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TargetTray") IsNot Nothing Then
              LoadedTargetTray = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TargetTray").Value
            End If

            Dim LoadedChangeTargetTray As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ChangeTargetTray") IsNot Nothing Then
              LoadedChangeTargetTray = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ChangeTargetTray").Value
            End If

            ' Same constructor call as in LoadPrinterMappings, with the same four attributes read
            ' without a check. Keep the argument lists of the three loaders identical.
            LoadedMapping.Add(New VirtualPrint.Mapping(CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("IDReport").Value), XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ReportName").Value, XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("LocalPrinter").Value, CBool(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("GenerateTextOutput").Value), LoadedUseExternalApp, LoadedUseExternalAppCommand, LoadedTextFileLF, LoadedTextFileLFHeader, LoadedCutPaperESC, LoadedMappingLocked, LoadedUseDirectPortTransfer, LoadedDirectPortName, LoadedPrintCopyType, LoadedDuplexType, LoadedChangeTargetTray, LoadedTargetTray))
          Next

          ' Returning inside Using still disposes the command before the caller receives the
          ' collection.
          Return LoadedMapping
        End Using

      Catch ex As Exception
        ' Failures from the query, the NULL column conversion, parsing and item building all end
        ' here, with the same logged, empty result.
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Return New Mappings(NullDate)
      End Try
    End Function

    ''' <summary>
    ''' Načte mapování z dané virtuální tiskárny
    ''' </summary>
    Public Shared Function LoadPrinterMappingsFromDB(ByVal IDVirtual As Integer, ByVal VirtualServerName As String) As Mappings
      Dim XmlDoc As New XmlDocument
      Dim MappingString As String = ""

      Try
        Using PrintersCmd As New ElvaLia.SQLClient.SQLCommand
          Dim PrintersRD As Microsoft.Data.SqlClient.SqlDataReader = Nothing
          ' The row is chosen by its ID column instead of by a trimmed name. An ID with no row
          ' gives an empty collection dated NullDate.
          PrintersCmd.CommandText = "SELECT Mappings FROM NETCOM_VirtualServers WITH (NOLOCK) WHERE ID=" & IDVirtual
          PrintersRD = PrintersCmd.ExecuteReader
          If PrintersRD.Read = True Then
            MappingString = PrintersRD.Item("Mappings")
          Else
            Return New Mappings(NullDate)
          End If
          ' As in the name-based overload, the column text must be a complete document with the
          ' root element.
          XmlDoc.LoadXml(MappingString)

          Dim LastWriteDate As Date = Controler.NullDate ' Nastavím počáteční výchozí datum
          If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").Attributes.ItemOf("MappingsDate") IsNot Nothing Then
            LastWriteDate = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").Attributes.ItemOf("MappingsDate").Value
          End If

          Dim LoadedMapping As New VirtualPrint.Mappings(LastWriteDate)

          ' Načtu data
          Dim i As Integer = 0
          ' Parsing below is the same as in the other two loaders.
          For i = 0 To XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Count - 1
            Dim LoadedMappingLocked As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("MappingLocked") IsNot Nothing Then
              LoadedMappingLocked = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("MappingLocked").Value
            End If

            Dim LoadedUseExternalApp As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseExternalApp") IsNot Nothing Then
              LoadedUseExternalApp = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseExternalApp").Value
            End If

            Dim LoadedUseExternalAppCommand As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ExternalAppCommand") IsNot Nothing Then
              LoadedUseExternalAppCommand = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ExternalAppCommand").Value
            End If

            Dim LoadedTextFileLF As Integer = 0
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLF") IsNot Nothing Then
              LoadedTextFileLF = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLF").Value
            End If

            Dim LoadedTextFileLFHeader As Integer = 0
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLFHeader") IsNot Nothing Then
              LoadedTextFileLFHeader = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TextFileLFHeader").Value
            End If

            Dim LoadedCutPaperESC As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("CutPaperESC") IsNot Nothing Then
              LoadedCutPaperESC = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("CutPaperESC").Value
            End If

            Dim LoadedUseDirectPortTransfer As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseDirectPortTransfer") IsNot Nothing Then
              LoadedUseDirectPortTransfer = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("UseDirectPortTransfer").Value
            End If

            Dim LoadedDirectPortName As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DirectPortName") IsNot Nothing Then
              LoadedDirectPortName = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DirectPortName").Value
            End If

            Dim LoadedPrintCopyType As PrintCopyTypes = PrintCopyTypes.UseGlobalSettings
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("PrintCopyType") IsNot Nothing Then
              ' The stored integer is widened back to PrintCopyTypes without range checking.
              LoadedPrintCopyType = CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("PrintCopyType").Value)
            End If
            Dim LoadedDuplexType As DuplexType = DuplexType.Simplex
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DuplexType") IsNot Nothing Then
              LoadedDuplexType = CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("DuplexType").Value)
            End If

            Dim LoadedTargetTray As String = ""
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TargetTray") IsNot Nothing Then
              LoadedTargetTray = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("TargetTray").Value
            End If

            Dim LoadedChangeTargetTray As Boolean = False
            If XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ChangeTargetTray") IsNot Nothing Then
              LoadedChangeTargetTray = XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ChangeTargetTray").Value
            End If

            ' Same argument order as the other loaders; a missing required attribute fails the
            ' whole load.
            LoadedMapping.Add(New VirtualPrint.Mapping(CInt(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("IDReport").Value), XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("ReportName").Value, XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("LocalPrinter").Value, CBool(XmlDoc.SelectSingleNode("Ixleza.VirtualPrintServer").SelectSingleNode("Mappings").SelectNodes("Mapping").Item(i).Attributes.ItemOf("GenerateTextOutput").Value), LoadedUseExternalApp, LoadedUseExternalAppCommand, LoadedTextFileLF, LoadedTextFileLFHeader, LoadedCutPaperESC, LoadedMappingLocked, LoadedUseDirectPortTransfer, LoadedDirectPortName, LoadedPrintCopyType, LoadedDuplexType, LoadedChangeTargetTray, LoadedTargetTray))
          Next

          Return LoadedMapping
        End Using

      Catch ex As Exception
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        ' The result is the same empty, NullDate-dated collection returned when no row matches.
        Return New Mappings(NullDate)
      End Try

    End Function

    ''' <summary>
    ''' Uloží mapování tiskáren do daného XML
    ''' </summary>
    Public Shared Sub SavePrinterMappings(ByVal FilePath As String, ByVal MappingsData As Mappings, ByVal VirtualPrinterName As String)
      Dim XmlDoc As New XmlDocument
      Dim NodeAttribute As XmlAttribute
      ' One timestamp is taken up front and used both for the MappingsDate attribute and for the
      ' MappingsDate column, so the file and the database row carry the same value.
      Dim MapDate As Date = Now

      ' The declaration states only version 1.0. Save and InnerXml both emit it as the first node,
      ' and Load and LoadXml in the loaders accept it.
      Dim xmlDeclaration As XmlDeclaration = XmlDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
      XmlDoc.AppendChild(xmlDeclaration)

      ' The root and Mappings element names must match the strings the loaders pass to
      ' SelectSingleNode, or every later load returns an empty collection.
      Dim RootNode As XmlElement = XmlDoc.CreateElement("Ixleza.VirtualPrintServer")
      XmlDoc.AppendChild(RootNode)

      Dim XmlNode As XmlNode

      XmlNode = XmlDoc.CreateElement("Mappings")
      NodeAttribute = XmlDoc.CreateAttribute("MappingsDate")
      ' Assigning a Date to a String uses the current culture's general format, without fractional
      ' seconds. The loaders convert that text back, so writer and reader need compatible culture
      ' settings for the date to round-trip.
      NodeAttribute.Value = MapDate
      XmlNode.Attributes.Append(NodeAttribute)

      ' Items yields key and value pairs, and only the Mapping value is written; the dictionary
      ' key itself is not stored.
      For Each Item As KeyValuePair(Of String, VirtualPrint.Mapping) In MappingsData.Items
        Dim PrintMappingItem As XmlElement = XmlDoc.CreateElement("Mapping")

        NodeAttribute = XmlDoc.CreateAttribute("IDReport")
        ' Numbers and Booleans are stored as their string forms, for example an IDReport of 42 as
        ' 42 and a True flag as True, which the loaders convert back.
        NodeAttribute.Value = Item.Value.IDReport
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("ReportName")
        NodeAttribute.Value = Item.Value.ReportName
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("LocalPrinter")
        NodeAttribute.Value = Item.Value.LocalPrinter
        PrintMappingItem.Attributes.Append(NodeAttribute)
        ' The element joins Mappings here. Each later AppendChild of the same element moves it to
        ' the end, where it already is, so each Mapping appears once and attributes added
        ' afterwards still land on the attached element.
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("GenerateTextOutput")
        NodeAttribute.Value = Item.Value.GenerateTextOutput
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("UseExternalApp")
        ' Some attribute names differ from the property names: UseExternalApp comes from
        ' UseExternalAppForPrint and CutPaperESC from CutPaperSequence. The loaders read the
        ' attribute names, so renaming must touch both sides.
        NodeAttribute.Value = Item.Value.UseExternalAppForPrint
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("ExternalAppCommand")
        NodeAttribute.Value = Item.Value.ExternalAppCommand
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TextFileLF")
        NodeAttribute.Value = Item.Value.TextFileLF
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TextFileLFHeader")
        NodeAttribute.Value = Item.Value.TextFileLFHeader
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("CutPaperESC")
        NodeAttribute.Value = Item.Value.CutPaperSequence
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("MappingLocked")
        NodeAttribute.Value = Item.Value.MappingLocked
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("UseDirectPortTransfer")
        NodeAttribute.Value = Item.Value.UseDirectPortTransfer
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("DirectPortName")
        NodeAttribute.Value = Item.Value.DirectPortName
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("PrintCopyType")
        ' Enums are stored as integers so that the loaders can read them back with CInt.
        NodeAttribute.Value = CInt(Item.Value.PrintCopyType)
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("DuplexType")
        NodeAttribute.Value = CInt(Item.Value.DuplexType)
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        ' No AppendChild follows here because the element is already attached to Mappings.
        NodeAttribute = XmlDoc.CreateAttribute("TargetTray")
        NodeAttribute.Value = Item.Value.TargetTray
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("ChangeTargetTray")
        NodeAttribute.Value = Item.Value.ChangeTargetTray
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

      Next
      ' The Mappings element is attached to the root only after every item has been built.
      RootNode.AppendChild(XmlNode)
      ' Save overwrites the file. An exception here is not caught, so it reaches the caller and
      ' the database update below does not run.
      XmlDoc.Save(FilePath)
      ' SavePrinterMappingsToDB logs and swallows its own errors, so a failed database update
      ' after a successful file write is not reported to the caller.
      Controler.SavePrinterMappingsToDB(XmlDoc, MapDate, VirtualPrinterName)
    End Sub

    ''' <summary>
    ''' Uloží mapování tiskáren do daného XML s dodaným datumem načítání definic
    ''' </summary>
    Public Shared Sub SavePrinterMappings(ByVal MapDate As Date, ByVal FilePath As String, ByVal MappingsData As Mappings, ByVal VirtualPrinterName As String)
      ' Produces the same output as the overload above, except that the caller supplies the
      ' MappingsDate; a timestamp the caller already holds is written unchanged to both the file
      ' and the database.
      Dim XmlDoc As New XmlDocument
      Dim NodeAttribute As XmlAttribute

      Dim xmlDeclaration As XmlDeclaration = XmlDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
      XmlDoc.AppendChild(xmlDeclaration)

      Dim RootNode As XmlElement = XmlDoc.CreateElement("Ixleza.VirtualPrintServer")
      XmlDoc.AppendChild(RootNode)

      Dim XmlNode As XmlNode

      XmlNode = XmlDoc.CreateElement("Mappings")
      NodeAttribute = XmlDoc.CreateAttribute("MappingsDate")
      ' The supplied date goes through the same culture-dependent text conversion as Now does in
      ' the other overload.
      NodeAttribute.Value = MapDate
      XmlNode.Attributes.Append(NodeAttribute)


      For Each Item As KeyValuePair(Of String, VirtualPrint.Mapping) In MappingsData.Items
        Dim PrintMappingItem As XmlElement = XmlDoc.CreateElement("Mapping")

        NodeAttribute = XmlDoc.CreateAttribute("IDReport")
        NodeAttribute.Value = Item.Value.IDReport
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("ReportName")
        NodeAttribute.Value = Item.Value.ReportName
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("LocalPrinter")
        NodeAttribute.Value = Item.Value.LocalPrinter
        PrintMappingItem.Attributes.Append(NodeAttribute)
        ' As above, this attaches the element once; repeated calls below only move it to the end
        ' it already occupies.
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("GenerateTextOutput")
        NodeAttribute.Value = Item.Value.GenerateTextOutput
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("UseExternalApp")
        NodeAttribute.Value = Item.Value.UseExternalAppForPrint
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("ExternalAppCommand")
        NodeAttribute.Value = Item.Value.ExternalAppCommand
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TextFileLF")
        NodeAttribute.Value = Item.Value.TextFileLF
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TextFileLFHeader")
        NodeAttribute.Value = Item.Value.TextFileLFHeader
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("CutPaperESC")
        NodeAttribute.Value = Item.Value.CutPaperSequence
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("MappingLocked")
        NodeAttribute.Value = Item.Value.MappingLocked
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("UseDirectPortTransfer")
        NodeAttribute.Value = Item.Value.UseDirectPortTransfer
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("DirectPortName")
        NodeAttribute.Value = Item.Value.DirectPortName
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("PrintCopyType")
        NodeAttribute.Value = CInt(Item.Value.PrintCopyType)
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("DuplexType")
        NodeAttribute.Value = CInt(Item.Value.DuplexType)
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TargetTray")
        NodeAttribute.Value = Item.Value.TargetTray
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("ChangeTargetTray")
        NodeAttribute.Value = Item.Value.ChangeTargetTray
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

      Next
      RootNode.AppendChild(XmlNode)
      ' As in the other file overload, a failure to write the file propagates and prevents the
      ' database save.
      XmlDoc.Save(FilePath)

      ' The database receives the caller's date, not the time of saving.
      Controler.SavePrinterMappingsToDB(XmlDoc, MapDate, VirtualPrinterName)
    End Sub


    ''' <summary>
    ''' Uloží mapování tiskáren do DB s dodaným datumem načítání definic
    ''' </summary>
    Public Shared Sub SavePrinterMappings(ByVal MapDate As Date, ByVal MappingsData As Mappings, ByVal IDRecord As Integer)
      ' Builds the same document as the file overloads but writes no file; the only destination is
      ' the row chosen by IDRecord.
      Dim XmlDoc As New XmlDocument
      Dim NodeAttribute As XmlAttribute

      Dim xmlDeclaration As XmlDeclaration = XmlDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
      XmlDoc.AppendChild(xmlDeclaration)

      Dim RootNode As XmlElement = XmlDoc.CreateElement("Ixleza.VirtualPrintServer")
      XmlDoc.AppendChild(RootNode)

      Dim XmlNode As XmlNode

      XmlNode = XmlDoc.CreateElement("Mappings")
      NodeAttribute = XmlDoc.CreateAttribute("MappingsDate")
      ' The caller's date is both serialised into the XML and passed separately for the
      ' MappingsDate column.
      NodeAttribute.Value = MapDate
      XmlNode.Attributes.Append(NodeAttribute)

      For Each Item As KeyValuePair(Of String, VirtualPrint.Mapping) In MappingsData.Items
        Dim PrintMappingItem As XmlElement = XmlDoc.CreateElement("Mapping")

        NodeAttribute = XmlDoc.CreateAttribute("IDReport")
        NodeAttribute.Value = Item.Value.IDReport
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("ReportName")
        NodeAttribute.Value = Item.Value.ReportName
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("LocalPrinter")
        NodeAttribute.Value = Item.Value.LocalPrinter
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("GenerateTextOutput")
        NodeAttribute.Value = Item.Value.GenerateTextOutput
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("UseExternalApp")
        NodeAttribute.Value = Item.Value.UseExternalAppForPrint
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("ExternalAppCommand")
        NodeAttribute.Value = Item.Value.ExternalAppCommand
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TextFileLF")
        NodeAttribute.Value = Item.Value.TextFileLF
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TextFileLFHeader")
        NodeAttribute.Value = Item.Value.TextFileLFHeader
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("CutPaperESC")
        NodeAttribute.Value = Item.Value.CutPaperSequence
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("MappingLocked")
        NodeAttribute.Value = Item.Value.MappingLocked
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("UseDirectPortTransfer")
        NodeAttribute.Value = Item.Value.UseDirectPortTransfer
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("DirectPortName")
        NodeAttribute.Value = Item.Value.DirectPortName
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("PrintCopyType")
        NodeAttribute.Value = CInt(Item.Value.PrintCopyType)
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("DuplexType")
        NodeAttribute.Value = CInt(Item.Value.DuplexType)
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

        NodeAttribute = XmlDoc.CreateAttribute("TargetTray")
        NodeAttribute.Value = Item.Value.TargetTray
        PrintMappingItem.Attributes.Append(NodeAttribute)

        NodeAttribute = XmlDoc.CreateAttribute("ChangeTargetTray")
        NodeAttribute.Value = Item.Value.ChangeTargetTray
        PrintMappingItem.Attributes.Append(NodeAttribute)
        XmlNode.AppendChild(PrintMappingItem)

      Next
      ' After this line the document is complete; it exists only in memory until the update below.
      RootNode.AppendChild(XmlNode)

      ' Errors in the update are logged inside SavePrinterMappingsToDBByIDRecord and not raised
      ' here.
      Controler.SavePrinterMappingsToDBByIDRecord(XmlDoc, MapDate, IDRecord)
    End Sub

    ''' <summary>
    ''' Uloží mapování do konkrétní virtuální tiskárny.
    ''' </summary>
    Public Shared Sub SavePrinterMappingsToDB(ByVal data As XmlDocument, ByVal MappingsDate As Date, ByVal VirtualServerName As String)
      ' The command is created before the Try, so the Catch handles only errors from setting up or
      ' executing the update.
      Dim SaveCmd As New ElvaLia.SQLClient.SQLCommand
      Try

        ' The XML and the separate MappingsDate column are updated together, so
        ' GetDatePrinterMappingFromDB can read the date without parsing XML. The name match trims
        ' the stored value, as the loader does, so both find the same rows; if no row matches,
        ' nothing changes and no error is raised.
        SaveCmd.CommandText = "UPDATE NETCOM_VirtualServers SET Mappings=@Data , MappingsDate=@Datum WHERE LTRIM(RTRIM(VirtualServer))=@VirtualServer"
        ' InnerXml serialises the whole document, declaration included, which is the form LoadXml
        ' expects in the loaders.
        SaveCmd.Parameters.AddWithValue("@Data", data.InnerXml)
        SaveCmd.Parameters.AddWithValue("@Datum", MappingsDate)
        SaveCmd.Parameters.AddWithValue("@VirtualServer", If(VirtualServerName, ""))
        ' The number of affected rows is discarded, so zero or several updated rows look the same
        ' to the caller.
        SaveCmd.ExecuteNonQuery()

      Catch ex As Exception
        ' Failures are logged and swallowed; the caller cannot tell that the mappings were not
        ' stored.
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Uloží mapování do konkrétní virtuální tiskárny.
    ''' </summary>
    ''' <param name="ID">ID záznamu tiskárny v DB</param>
    Public Shared Sub SavePrinterMappingsToDBByIDRecord(ByVal data As XmlDocument, ByVal MappingsDate As Date, ByVal ID As Integer)
      Dim SaveCmd As New ElvaLia.SQLClient.SQLCommand
      Try

        ' Targets the row by its ID column; every other step matches SavePrinterMappingsToDB.
        SaveCmd.CommandText = "UPDATE NETCOM_VirtualServers SET Mappings=@Data , MappingsDate=@Datum WHERE ID=" & ID
        SaveCmd.Parameters.AddWithValue("@Data", data.InnerXml)
        SaveCmd.Parameters.AddWithValue("@Datum", MappingsDate)
        SaveCmd.ExecuteNonQuery()

      Catch ex As Exception
        ' As in the name-based writer, errors are only logged.
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Vrátí datum načtení mapování
    ''' </summary>
    Public Shared Function GetDatePrinterMappingFromDB(ByVal VirtualServerName As String) As Date
      Dim GetCmd As New ElvaLia.SQLClient.SQLCommand
      Try
        ' Reads only the date column, so a caller can compare it with a loaded collection's date
        ' without fetching and parsing the XML.
        GetCmd.CommandText = "SELECT MappingsDate FROM NETCOM_VirtualServers WITH (NOLOCK) WHERE LTRIM(RTRIM(VirtualServer))=@VirtualServer"
        GetCmd.Parameters.AddWithValue("@VirtualServer", If(VirtualServerName, ""))
        Dim Dat As Date = Date.MinValue
        Try
          ' A NULL column cannot be converted to Date and throws; the inner Catch then returns
          ' NullDate without logging.
          Dat = GetCmd.ExecuteScalar
          ' Rebuilds the value without its fractional second, for example 10:15:30.457 becomes
          ' 10:15:30. This matches the whole-second text written to the MappingsDate attribute, so
          ' the two dates compare equal.
          Return New DateTime(Dat.Year, Dat.Month, Dat.Day, Dat.Hour, Dat.Minute, Dat.Second)
        Catch ex As Exception
          Return Controler.NullDate
        End Try

      Catch ex As Exception
        ' Reached only when preparing the command fails, because query and conversion errors are
        ' already handled inside. Unlike those, these errors are logged.
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Return Controler.NullDate
      End Try
    End Function

  End Class

End Namespace
