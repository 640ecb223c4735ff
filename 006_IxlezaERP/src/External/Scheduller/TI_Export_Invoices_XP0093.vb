' Exports selected partners' documents as XP0093 XML files to an FTP server as a scheduled task,
' then marks each exported document with an external export status. RunTask does the whole run in
' order: it normalises and checks the FTP settings, checks the remote folder and then the
' connection, and ensures the local temp folder exists. It then keeps only the partner IDs that
' exist in SYSTEM_Kontakty, queries each partner's recent unexported documents, and calls
' CreateInvoiceFile once per document. The resulting document ID to local path pairs are uploaded,
' marked EFIT and finally removed from the temp folder. Settings come from the nested
' TaskConfiguration, which the Config property fills from the task's stored XML.
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.Beacon.Controler
Imports Ixleza.ERP.Communication
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Documents.Invoices.Issued
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Processing.Scheduller
Imports Ixleza.ERP.External.Scheduller
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports System.ComponentModel
Imports System.IO


Namespace External.Scheduller
    Public Class TI_Export_Invoices_XP0093
        Inherits Task

        Public Sub New()
            ' Hands the Task base a fixed numeric task identifier and the Czech display name shown
            ' for this task.
            MyBase.New(1000203015, "Export přijatých dokladů vybraných partnerů (XP0093 - MasterHub)")
        End Sub

        ''' <summary>
        ''' Tells the base class that this task's settings are kept as XML, which the Config
        ''' property reads back through Me.XML.
        ''' </summary>
        Public Overrides ReadOnly Property ConfigType As TaskBase.ConfigTypes
            Get
                Return TaskBase.ConfigTypes.XML
            End Get
        End Property

        Public Overrides ReadOnly Property Config As TaskInfoConfiguration
            Get
                ' Each read builds a new TaskConfiguration from the current Me.XML, so RunTask
                ' reads it once into Cfg and uses that one object throughout.
                Dim Result As New TaskConfiguration()
                Result.XML = Me.XML
                Return Result
            End Get
        End Property

        Public Overrides ReadOnly Property LicenceLevel As LicenceLevels
            Get
                ' Reports _independent as the licence level this task requires.
                Return LicenceLevels._independent
            End Get
        End Property

        Protected Overrides Sub RunTask()
            ' The implicit narrowing from TaskInfoConfiguration succeeds because Config always
            ' returns a TaskConfiguration instance.
            Dim Cfg As TaskConfiguration = Me.Config
            ' Every failure below, including ones thrown from CreateInvoiceFile or an upload, ends
            ' in the single catch at the bottom, which logs only the message. Documents uploaded
            ' and marked before the failure stay marked, and the rest are picked up again on the
            ' next run.
            Try
                ' An empty Partners string still yields one empty entry. Each entry is parsed
                ' later with a -1 fallback, so text that is not a number never throws here.
                Dim PartnersIDs As String() = Cfg.Partners.Split(","c)
                Dim PartnerIDList As New List(Of Integer)

                ' The configured sign is ignored and the offset is always zero or negative:
                ' DaysBack 5 and -5 both give -5. Integer.MinValue would make Math.Abs throw, and
                ' that exception ends the run through the outer catch.
                Dim DaysBack As Integer = Math.Abs(Cfg.DaysBack) * (-1)
                ' Starts from midnight today in local time, so a run at any hour on the 10th with
                ' DaysBack 5 gives a cutoff of midnight on the 5th.
                Dim DateIssueFrom As Date = New DateTime(Date.Now.Year, Date.Now.Month, Date.Now.Day)
                DateIssueFrom = DateIssueFrom.AddDays(DaysBack)

                ' Missing text settings become empty strings before trimming, so the validation
                ' below sees an empty value rather than Nothing.
                Dim FTPHost As String = If(Cfg.FTPHost, "").Trim
                ' The integer port goes through text and back, so the default of 21 is used only
                ' if that parse fails.
                Dim FTPPort As Integer = TypeExtensions.ToInt32(Cfg.FTPPort.ToString, 21)
                Dim FTPUser As String = If(Cfg.FTPUser, "").Trim
                Dim FTPPassword As String = If(Cfg.FTPPassword, "").Trim
                Dim FtpRemoteFolder As String = If(Cfg.FTPRemoteFolder, "").Trim

                ' Removes only one trailing slash: "host/" becomes "host", while "host//" keeps
                ' one slash.
                If FTPHost.EndsWith("/") Then FTPHost = FTPHost.Substring(0, FTPHost.Length - 1)
                ' Normalises the remote folder to start and end with a slash: "out" becomes
                ' "/out/", "/out" becomes "/out/", and empty becomes "/".
                If FtpRemoteFolder.Length > 0 Then
                    If Not FtpRemoteFolder.StartsWith("/") Then FtpRemoteFolder = "/" & FtpRemoteFolder
                Else
                    FtpRemoteFolder = "/"
                End If
                If Not FtpRemoteFolder.EndsWith("/") Then FtpRemoteFolder += "/"

                ' Any missing or non-positive setting stops the run with an error event before a
                ' client is created or any connection is made.
                If (FTPPort <= 0) Or (FTPHost.Length = 0) Or (FTPUser.Length = 0) Or (FTPPassword.Length = 0) Then
                    UIPrivate.AddEvent(EventsPrivate._errinfo, "Zkontrolujte nastavení FTP přístupů")
                    Exit Sub
                End If

                Dim FTPClient As New FTP.FtpClientClass(FTPHost, FTPPort, FTPUser, FTPPassword, Cfg.FTPPasiveMode)
                Dim FTPFolderOk As Boolean = True

                ' The root folder "/" is assumed to exist. Any other folder is checked on the
                ' server, and any exception during that check is treated the same as a missing
                ' folder.
                If FtpRemoteFolder.Length > 1 Then
                    Try
                        If Not FTPClient.DoesFtpDirectoryExist(FtpRemoteFolder) Then FTPFolderOk = False
                    Catch ex As Exception
                        FTPFolderOk = False
                    End Try
                Else
                    If FtpRemoteFolder <> "/" Then FTPFolderOk = False
                End If

                If Not FTPFolderOk Then
                    UIPrivate.AddEvent(EventsPrivate._errinfo, "Vzdálená složka nenalezena nebo chyba v přístupu na FTP")
                    Exit Sub
                End If

                ' The connection counts as usable only when CheckConnection reports OpeningData;
                ' every other status stops the run. This check runs after the folder check, so a
                ' missing folder is reported first.
                Dim FtpStatus As System.Net.FtpStatusCode = FTPClient.CheckConnection()
                If Not FtpStatus = System.Net.FtpStatusCode.OpeningData Then
                    UIPrivate.AddEvent(EventsPrivate._errinfo, "Chyba v přístupu na FTP")
                    Exit Sub
                End If

                ' An empty LocalTempFolder fails here, because Directory.CreateDirectory rejects
                ' an empty path, and the run ends through the outer catch.
                If Not System.IO.Directory.Exists(Cfg.LocalTempFolder) Then
                    UIPrivate.AddEvent(EventsPrivate._textinfo, "Vytvoření dočasné složky")
                    System.IO.Directory.CreateDirectory(Cfg.LocalTempFolder)
                End If

                UIPrivate.AddEvent(EventsPrivate._textinfo, "Kontrola seznamu partnerů")
                ' Runs one COUNT query per entry. A non-numeric entry is queried as ID -1 and is
                ' kept only if a contact row with that ID exists.
                For Each PID In PartnersIDs
                    Using vcmd As New SQLCommand
                        vcmd.CommandText = "SELECT count(ID) FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & TypeExtensions.ToInt32(PID, -1)
                        Dim RecCount As Integer = vcmd.ScalarInt32(0)
                        If RecCount > 0 Then
                            ' Parses the entry again and skips IDs already collected, so "12,7,12"
                            ' gives the list 12, 7 when both contacts exist, in first-seen order.
                            If Not PartnerIDList.Contains(TypeExtensions.ToInt32(PID, -1)) Then PartnerIDList.Add(TypeExtensions.ToInt32(PID, -1))
                        End If
                    End Using
                Next
                ' With no valid partner left, the run ends with a warning and neither the database
                ' nor the FTP server is touched.
                If PartnerIDList.Count > 0 Then

                    Dim LocalPath As String = Cfg.LocalTempFolder
                    ' A trailing separator is required so that Replace(LocalPath, "") further down
                    ' leaves exactly the bare file name.
                    If Not LocalPath.EndsWith(System.IO.Path.DirectorySeparatorChar) Then LocalPath &= System.IO.Path.DirectorySeparatorChar

                    ' Maps each exported document ID to the full local path of its XML file.
                    ' Dictionary.Add throws if the same document ID arrives twice.
                    Dim NewFiles As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

                    For Each PID In PartnerIDList
                        Using DocCmd As New SQLCommand
                            ' Selects the partner's documents with ID_TypDokladu 1 and
                            ' ID_DruhDokladu 1, dated on or after the cutoff, whose export status
                            ' is missing or negative. A document stops matching once a
                            ' non-negative status is stored for it. The LEFT JOINs supply the
                            ' foreign currency code, the supplier name and the supplier country
                            ' code.
                            DocCmd.CommandText = "SELECT DOKLADY.ID,DOKLADY.Cislo_Dokladu,DOKLADY.datum,MENA.Val_2 as Currency,DODAVATEL.ID as SupplierID, DODAVATEL.NazevFirmy as SupplierName,STAT.Val_3 as SupplierCountryCode,isNull(INFO.ID_ExportExtStatusType,-1) as ExportStatus FROM DOKLADY with (nolock)
                                                  LEFT JOIN DOKLADY_CustomInfo INFO with (nolock) ON DOKLADY.ID=INFO.ID_Doklad 
                                                  LEFT JOIN a_Ciselnik MENA with (nolock) ON MENA.ID=DOKLADY.ID_Mena_Cizi
                                                  LEFT JOIN SYSTEM_Kontakty DODAVATEL with (nolock) ON DODAVATEL.ID=ID_Kontakt
                                                  LEFT JOIN a_Ciselnik STAT ON STAT.ID=DODAVATEL.Stat
                                                  WHERE ID_Kontakt=" & PID & " 
                                                  AND ID_TypDokladu=1 
                                                  AND ID_DruhDokladu IN (1) 
                                                  AND Datum >= " & Utils.DateTime.ToSQLDate(DateIssueFrom) & "
                                                  AND isNull(INFO.ID_ExportExtStatusType,-1)<0 "
                            Do While DocCmd.Read
                                Dim DocId As Integer = DocCmd.ReadInt32("ID", -1)
                                Dim DocNo As String = DocCmd.ReadString("Cislo_Dokladu", "")
                                Dim DocDate As Date = DocCmd.ReadDateTime("datum", New DateTime(1900, 1, 1))
                                ' A document with no readable currency value is exported with
                                ' "EUR".
                                Dim DocCurrency As String = DocCmd.ReadString("Currency", "EUR")
                                Dim CountryCode As String = DocCmd.ReadString("SupplierCountryCode", "")
                                Dim CurrentPartnerName As String = DocCmd.ReadString("SupplierName", "")
                                ' The partner's external ID is expected to hold two parts
                                ' separated by a semicolon: the ship-to identifier and the sales
                                ' org code used in the file name.
                                Dim CurrentPartnerSaleOrg As String = Partner.ExtID(DocCmd.ReadInt32("SupplierID", -1))
                                ' Only an external ID that splits into exactly two parts produces
                                ' a file. "A1;S2" gives DealerExtID "A1" and SaleOrgCode "S2",
                                ' while "A1" or "A1;S2;X" is skipped without an event. A skipped
                                ' document gets no status and is found again on every run inside
                                ' the date window.
                                If CurrentPartnerSaleOrg.Contains(";") Then
                                    Dim tmpSaleOrg As String() = CurrentPartnerSaleOrg.Split(";"c)
                                    If tmpSaleOrg.Count = 2 Then
                                        ' Trim(ChrW(0)) strips only NUL characters at the ends;
                                        ' spaces around the semicolon are kept.
                                        Dim PartnerID As String = tmpSaleOrg(0).ToString.Trim(ChrW(0))
                                        Dim PartnerSOrg As String = tmpSaleOrg(1).ToString.Trim(ChrW(0))
                                        ' The file is written while this reader is still open;
                                        ' CreateInvoiceFile runs its own query for the document's
                                        ' item rows.
                                        NewFiles.Add(DocId, CreateInvoiceFile(DocId, DocNo, DocDate, PartnerID, PartnerSOrg, DocCurrency, CountryCode, LocalPath))
                                    End If
                                End If
                            Loop
                        End Using
                    Next
                    ' Uploading starts only after every document's file has been created, so a
                    ' failure while building files leaves nothing uploaded and nothing marked.
                    For Each DocumentFile In NewFiles
                        UIPrivate.AddEvent(EventsPrivate._textinfo, "Uploaduji doklad " & DocumentFile.Value.Replace(LocalPath, ""))
                        ' The upload path is the configured folder with a trailing slash, followed
                        ' by the bare local file name. For example, folder "out" gives
                        ' "out/XP0093_S2_DE_<stamp>.xml".
                        Dim RemoteFolder As String = Cfg.FTPRemoteFolder
                        If Not RemoteFolder.EndsWith("/") Then RemoteFolder += "/"
                        FTPClient.UploadFile(DocumentFile.Value, RemoteFolder & DocumentFile.Value.Replace(LocalPath, ""))
                        ' The status is written only after UploadFile returns. If an upload
                        ' throws, the documents after it stay unmarked and their local files
                        ' remain, because the cleanup below is skipped.
                        Documents.Invoices.Issued.Invoice.ExternalExportStatusType(DocumentFile.Key) = ExportExtStatusType.EFIT
                    Next
                    ' Deletes every matching file in the temp folder, including leftovers from
                    ' earlier failed runs. This step runs only after all uploads in this run have
                    ' succeeded.
                    For Each oldFile In System.IO.Directory.GetFiles(Cfg.LocalTempFolder, "XP0093_*.xml")
                        System.IO.File.Delete(oldFile)
                    Next
                Else
                    ' Reached when no configured ID matched an existing contact, including when
                    ' Partners is empty.
                    UIPrivate.AddEvent(EventsPrivate._warning, "Nebyl vybrám žádný partner k exportu dokladů")
                End If
            Catch ex As Exception
                UIPrivate.AddEvent(EventsPrivate._errinfo, ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Builds one XML file for a single document and returns its full local path. The root
        ''' XP0093 holds one Xp0093Header. The header contains the invoice fields, one Xp0093Lines
        ''' per item row, each with its own nested Xp0093Package, and finally an Xp0093Footer.
        ''' </summary>
        Private Function CreateInvoiceFile(DocID As Integer, DocNo As String, DocDate As Date, DealerExtID As String, SaleOrgCode As String, CurrencyCode As String, CountryCode As String, LocalFolder As String) As String
            Try
                Dim xmlDoc As New Xml.XmlDocument
                Dim xmlDeclaration As Xml.XmlDeclaration
                ' The empty standalone argument leaves the standalone attribute out of the
                ' declaration.
                xmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", "")
                Dim root As Xml.XmlElement
                xmlDoc.AppendChild(xmlDeclaration)

                root = xmlDoc.CreateElement("XP0093")
                xmlDoc.AppendChild(root)

                ' The name is built from the sales org, supplier country code and invoice date
                ' down to seconds; the time part moves on a second at a time while a file of that
                ' name already exists in the folder. The final cleanup in RunTask matches it by the "XP0093_"
                ' prefix, so the two must change together.
                Dim FileStamp As Date = DocDate
                Dim LocalFileName As String = "XP0093_" & SaleOrgCode & "_" & CountryCode & "_" & FileStamp.ToString("yyyyMMddHHmmss") & ".xml"
                ' With SaleOrgCode "S2", CountryCode "DE" and a date-only DocDate, the first file
                ' ends in 000000.xml. A second invoice with the same values, created while the
                ' first file is still in the folder, gets 000001.xml.
                Do While System.IO.File.Exists(System.IO.Path.Combine(LocalFolder, LocalFileName))
                    FileStamp = FileStamp.AddSeconds(1)
                    LocalFileName = "XP0093_" & SaleOrgCode & "_" & CountryCode & "_" & FileStamp.ToString("yyyyMMddHHmmss") & ".xml"
                Loop
                Dim Xp0093Header As Xml.XmlElement = xmlDoc.CreateElement("Xp0093Header")
                Dim InvoiceNr As Xml.XmlNode = xmlDoc.CreateElement("InvoiceNr")
                InvoiceNr.InnerText = DocNo
                Xp0093Header.AppendChild(InvoiceNr)
                Dim InvoiceDate As Xml.XmlNode = xmlDoc.CreateElement("InvoiceDate")
                ' Invoice dates are written as eight digits, year first, with no time part.
                InvoiceDate.InnerText = DocDate.ToString("yyyyMMdd")
                Xp0093Header.AppendChild(InvoiceDate)
                Dim InvoiceType As Xml.XmlNode = xmlDoc.CreateElement("InvoiceType")
                ' The invoice type is fixed as "RE" here and in every line element.
                InvoiceType.InnerText = "RE"
                Xp0093Header.AppendChild(InvoiceType)

                root.AppendChild(Xp0093Header)

                Using rcmd As New SQLCommand
                    ' Reads the document's item rows with ID_Typ 1, joined through the delivery
                    ' link to the order, the order's supplier, that supplier's country, and the
                    ' level-2 product's level-1 parent group. Because these are LEFT JOINs, an
                    ' item with no order link still produces a line with empty order fields. An
                    ' item linked to several delivery rows produces one line per link.
                    rcmd.CommandText = "  SELECT OBJEDNAVKY_Polozky_Dodavky.IDObjednavka as OrderID,
	                                         OBJEDNAVKY.Cislo_Objednavky as OrderNo,
	                                         OBJEDNAVKY.Datum as OrderDate,
                                             GROUPS.Kod_Zbozi as SupplierProductCode,
                                             SUPPLIER.ID as SupplierID,
	                                         SUPPLIER.NazevFirmy, 
	                                         COUNTRY.Val_3 as CountryOrigin, 
	                                         DOKLADY_Polozky.* 
                                        FROM DOKLADY_Polozky with (nolock) 
                                        LEFT JOIN OBJEDNAVKY_Polozky_Dodavky with (nolock) ON OBJEDNAVKY_Polozky_Dodavky.IDDokladPolozka=DOKLADY_Polozky.ID
                                        LEFT JOIN OBJEDNAVKY with (nolock) ON OBJEDNAVKY.ID=OBJEDNAVKY_Polozky_Dodavky.IDObjednavka
                                        LEFT JOIN SYSTEM_Kontakty SUPPLIER with (nolock) ON SUPPLIER.ID=OBJEDNAVKY.ID_Kontakt 
                                        LEFT JOIN a_Ciselnik COUNTRY with (nolock) ON COUNTRY.ID=SUPPLIER.Stat
                                        LEFT JOIN SKLAD_Produkty PRODUCTS with (nolock) ON PRODUCTS.ID=DOKLADY_Polozky.ID_Produkt AND PRODUCTS.ID_Level=2
                                        LEFT JOIN SKLAD_Produkty GROUPS with (nolock) ON GROUPS.ID=PRODUCTS.ID_Parent AND GROUPS.ID_Level=1
                                        WHERE DOKLADY_Polozky.ID_Doklad=" & DocID & " AND DOKLADY_Polozky.ID_Typ=1"

                    ' Each row becomes one Xp0093Lines element. If there are no rows, the file
                    ' still holds the header and the footer.
                    While rcmd.Read
                        Dim OrderNo As String = rcmd.ReadString("OrderNo", "")
                        Dim OrderType As String = ""
                        Dim TotalNetValue As Decimal = 0
                        Dim TotalTaxValue As Decimal = 0
                        Dim RowCountryOrigin As String = rcmd.ReadString("CountryOrigin").ToString.Trim

                        Dim Xp0093Lines As Xml.XmlElement = xmlDoc.CreateElement("Xp0093Lines")
                        Dim rInvoiceNr As Xml.XmlNode = xmlDoc.CreateElement("InvoiceNr")
                        rInvoiceNr.InnerText = DocNo
                        Xp0093Lines.AppendChild(rInvoiceNr)
                        Dim rInvoiceDate As Xml.XmlNode = xmlDoc.CreateElement("InvoiceDate")
                        rInvoiceDate.InnerText = DocDate.ToString("yyyyMMdd")
                        Xp0093Lines.AppendChild(rInvoiceDate)
                        Dim rInvoiceType As Xml.XmlNode = xmlDoc.CreateElement("InvoiceType")
                        rInvoiceType.InnerText = "RE"
                        Xp0093Lines.AppendChild(rInvoiceType)
                        Dim rPaymentTerms As Xml.XmlNode = xmlDoc.CreateElement("PaymentTerms")
                        Xp0093Lines.AppendChild(rPaymentTerms)
                        Dim OrderIDent As Xml.XmlNode = xmlDoc.CreateElement("DealerOrderNr")
                        OrderIDent.InnerText = OrderNo
                        Xp0093Lines.AppendChild(OrderIDent)
                        Dim lOrderType As Xml.XmlNode = xmlDoc.CreateElement("OrderType")
                        lOrderType.InnerText = OrderType
                        Xp0093Lines.AppendChild(lOrderType)
                        Dim rOrderDate As Xml.XmlNode = xmlDoc.CreateElement("OrderDate")
                        ' A missing order date falls back to 1 January 1900 and is written as
                        ' "19000101".
                        rOrderDate.InnerText = rcmd.ReadDateTime("OrderDate", #1/1/1900#).ToString("yyyyMMdd")
                        Xp0093Lines.AppendChild(rOrderDate)
                        Dim rShippedMaterialNr As Xml.XmlNode = xmlDoc.CreateElement("ShippedMaterialNr")
                        rShippedMaterialNr.InnerText = rcmd.ReadString("SupplierProductCode", "")
                        Xp0093Lines.AppendChild(rShippedMaterialNr)

                        Dim rMaterialDesignation As Xml.XmlNode = xmlDoc.CreateElement("MaterialDesignation")
                        Xp0093Lines.AppendChild(rMaterialDesignation)
                        Dim rDeliveryQuantity As Xml.XmlNode = xmlDoc.CreateElement("DeliveryQuantity")
                        ' The quantity is formatted in the current culture and any dot is then
                        ' replaced, so 2.5 is always written as "2,5"; a culture that already uses
                        ' a comma is left unchanged.
                        rDeliveryQuantity.InnerText = rcmd.ReadDouble("Mnozstvi_Prijem", 0.0).ToString.Replace(".", ",")
                        Xp0093Lines.AppendChild(rDeliveryQuantity)
                        Dim rOrderMaterialNr As Xml.XmlNode = xmlDoc.CreateElement("OrderMaterialNr")
                        Xp0093Lines.AppendChild(rOrderMaterialNr)
                        Dim roOrderedQuantity As Xml.XmlNode = xmlDoc.CreateElement("OrderedQuantity")
                        Xp0093Lines.AppendChild(roOrderedQuantity)

                        Dim rCustomerDescription As Xml.XmlNode = xmlDoc.CreateElement("CustomerDescription")
                        Xp0093Lines.AppendChild(rCustomerDescription)
                        Dim rDeliverySlip As Xml.XmlNode = xmlDoc.CreateElement("DeliverySlip")
                        Xp0093Lines.AppendChild(rDeliverySlip)
                        Dim rDeliverySlipDate As Xml.XmlNode = xmlDoc.CreateElement("DeliverySlipDate")
                        Xp0093Lines.AppendChild(rDeliverySlipDate)

                        Dim rUnitGrossWeightOfPart As Xml.XmlNode = xmlDoc.CreateElement("UnitGrossWeightOfPart")
                        Xp0093Lines.AppendChild(rUnitGrossWeightOfPart)
                        Dim rUnitExVatListPrice As Xml.XmlNode = xmlDoc.CreateElement("UnitExVatListPrice")
                        ' The unit price in the foreign currency is given the same decimal-comma
                        ' treatment as the quantity.
                        rUnitExVatListPrice.InnerText = rcmd.ReadDouble("Cena_MJ_Cizi", 0.0).ToString.Replace(".", ",")
                        Xp0093Lines.AppendChild(rUnitExVatListPrice)
                        Dim rNetExVatAmount As Xml.XmlNode = xmlDoc.CreateElement("NetExVatAmount")
                        rNetExVatAmount.InnerText = TotalNetValue.ToString.Replace(".", ",")
                        Xp0093Lines.AppendChild(rNetExVatAmount)

                        Dim rVatAmount As Xml.XmlNode = xmlDoc.CreateElement("VatAmount")
                        rVatAmount.InnerText = TotalTaxValue.ToString.Replace(".", ",")
                        Xp0093Lines.AppendChild(rVatAmount)

                        Dim rDiscountCode As Xml.XmlNode = xmlDoc.CreateElement("DiscountCode")
                        Xp0093Lines.AppendChild(rDiscountCode)
                        Dim rUnitExVatSurcharge As Xml.XmlNode = xmlDoc.CreateElement("UnitExVatSurcharge")
                        rUnitExVatSurcharge.InnerText = "0"
                        Xp0093Lines.AppendChild(rUnitExVatSurcharge)
                        Dim rSurchargeExVatAmount As Xml.XmlNode = xmlDoc.CreateElement("SurchargeExVatAmount")
                        rSurchargeExVatAmount.InnerText = "0"
                        Xp0093Lines.AppendChild(rSurchargeExVatAmount)

                        Dim rCurrency As Xml.XmlNode = xmlDoc.CreateElement("Currency")
                        ' The currency comes from the document header and is repeated on every
                        ' line.
                        rCurrency.InnerText = CurrencyCode
                        Xp0093Lines.AppendChild(rCurrency)
                        Dim rProvisionLine As Xml.XmlNode = xmlDoc.CreateElement("ProvisionLine")
                        Xp0093Lines.AppendChild(rProvisionLine)
                        Dim rOrderIssuerCustomerIdent As Xml.XmlNode = xmlDoc.CreateElement("OrderIssuerCustomerIdent")
                        Xp0093Lines.AppendChild(rOrderIssuerCustomerIdent)
                        Dim rShipToPartyIdentifier As Xml.XmlNode = xmlDoc.CreateElement("ShipToPartyIdentifier")
                        ' The ship-to identifier is the first part of the partner's external ID,
                        ' as split in RunTask.
                        rShipToPartyIdentifier.InnerText = DealerExtID
                        Xp0093Lines.AppendChild(rShipToPartyIdentifier)

                        Dim rTimePenaltyAmount As Xml.XmlNode = xmlDoc.CreateElement("TimePenaltyAmount")
                        Xp0093Lines.AppendChild(rTimePenaltyAmount)
                        Dim rInvoicingType As Xml.XmlNode = xmlDoc.CreateElement("InvoicingType")
                        Xp0093Lines.AppendChild(rInvoicingType)
                        Dim rDfsLine As Xml.XmlNode = xmlDoc.CreateElement("DfsLine")
                        Xp0093Lines.AppendChild(rDfsLine)
                        Dim rReplacementSolutionCode As Xml.XmlNode = xmlDoc.CreateElement("ReplacementSolutionCode")
                        Xp0093Lines.AppendChild(rReplacementSolutionCode)

                        Dim rVatRate As Xml.XmlNode = xmlDoc.CreateElement("VatRate")
                        rVatRate.InnerText = "0"
                        Xp0093Lines.AppendChild(rVatRate)
                        Dim rTax1Amount As Xml.XmlNode = xmlDoc.CreateElement("Tax1Amount")
                        rTax1Amount.InnerText = "0"
                        Xp0093Lines.AppendChild(rTax1Amount)

                        Dim rTax1Terms As Xml.XmlNode = xmlDoc.CreateElement("Tax1Terms")
                        Xp0093Lines.AppendChild(rTax1Terms)
                        Dim rTax2Amount As Xml.XmlNode = xmlDoc.CreateElement("Tax2Amount")
                        rTax2Amount.InnerText = "0"
                        Xp0093Lines.AppendChild(rTax2Amount)
                        Dim rTax2Terms As Xml.XmlNode = xmlDoc.CreateElement("Tax2Terms")
                        Xp0093Lines.AppendChild(rTax2Terms)
                        Dim rTax3Amount As Xml.XmlNode = xmlDoc.CreateElement("Tax3Amount")
                        rTax3Amount.InnerText = "0"
                        Xp0093Lines.AppendChild(rTax3Amount)
                        Dim rTax3Terms As Xml.XmlNode = xmlDoc.CreateElement("Tax3Terms")
                        Xp0093Lines.AppendChild(rTax3Terms)

                        Dim rCountryOfOrigin As Xml.XmlNode = xmlDoc.CreateElement("CountryOfOrigin")
                        ' Country of origin is the country of the order's supplier. It can differ
                        ' from CountryCode, which comes from the document's partner and is used in
                        ' the file name.
                        rCountryOfOrigin.InnerText = RowCountryOrigin
                        Xp0093Lines.AppendChild(rCountryOfOrigin)
                        Dim rUnitVolumePart As Xml.XmlNode = xmlDoc.CreateElement("UnitVolumePart")
                        Xp0093Lines.AppendChild(rUnitVolumePart)
                        Dim rCodeFabrication As Xml.XmlNode = xmlDoc.CreateElement("CodeFabrication")
                        Xp0093Lines.AppendChild(rCodeFabrication)

                        ' Lines are attached to the header element, not to the root, so the file
                        ' is nested as root, then header, then its lines and footer.
                        Xp0093Header.AppendChild(Xp0093Lines)

                        ' One package element is built per line. Only the invoice number is
                        ' filled; the quantity, weight and volume fields are "0" and the rest are
                        ' left empty.
                        Dim Xp0093Package As Xml.XmlElement = xmlDoc.CreateElement("Xp0093Package")
                        Dim rOrderIssuerCustomerCode As Xml.XmlNode = xmlDoc.CreateElement("OrderIssuerCustomerCode")
                        Xp0093Package.AppendChild(rOrderIssuerCustomerCode)
                        Dim rShipToPartyCode As Xml.XmlNode = xmlDoc.CreateElement("ShipToPartyCode")
                        Xp0093Package.AppendChild(rShipToPartyCode)


                        Dim pInvoiceNr As Xml.XmlNode = xmlDoc.CreateElement("InvoiceNr")
                        pInvoiceNr.InnerText = DocNo
                        Xp0093Package.AppendChild(pInvoiceNr)
                        Dim pDealerOrderNr As Xml.XmlNode = xmlDoc.CreateElement("DealerOrderNr")
                        Xp0093Package.AppendChild(pDealerOrderNr)
                        Dim pShippedMaterialNr As Xml.XmlNode = xmlDoc.CreateElement("ShippedMaterialNr")
                        Xp0093Package.AppendChild(pShippedMaterialNr)
                        Dim pMaterialQuantityPackage As Xml.XmlNode = xmlDoc.CreateElement("MaterialQuantityPackage")
                        pMaterialQuantityPackage.InnerText = "0"
                        Xp0093Package.AppendChild(pMaterialQuantityPackage)
                        Dim PackageNr As Xml.XmlNode = xmlDoc.CreateElement("PackageNr")
                        Xp0093Package.AppendChild(PackageNr)
                        Dim pPackageWeight As Xml.XmlNode = xmlDoc.CreateElement("PackageWeight")
                        pPackageWeight.InnerText = "0"
                        Xp0093Package.AppendChild(pPackageWeight)
                        Dim pVolume As Xml.XmlNode = xmlDoc.CreateElement("Volume")
                        pVolume.InnerText = "0"
                        Xp0093Package.AppendChild(pVolume)
                        Dim pContainerType As Xml.XmlNode = xmlDoc.CreateElement("ContainerType")
                        Xp0093Package.AppendChild(pContainerType)
                        Dim pPackageType As Xml.XmlNode = xmlDoc.CreateElement("PackageType")
                        Xp0093Package.AppendChild(pPackageType)
                        Dim pNetPackageWeight As Xml.XmlNode = xmlDoc.CreateElement("NetPackageWeight")
                        Xp0093Package.AppendChild(pNetPackageWeight)
                        Dim pCountryOfOrigin As Xml.XmlNode = xmlDoc.CreateElement("CountryOfOrigin")
                        Xp0093Package.AppendChild(pCountryOfOrigin)
                        Dim pCustomTaricCode As Xml.XmlNode = xmlDoc.CreateElement("CustomTaricCode")
                        Xp0093Package.AppendChild(pCustomTaricCode)
                        Dim pPurchaseOrderLineNr As Xml.XmlNode = xmlDoc.CreateElement("PurchaseOrderLineNr")
                        Xp0093Package.AppendChild(pPurchaseOrderLineNr)
                        Dim pIdentifierDo As Xml.XmlNode = xmlDoc.CreateElement("IdentifierDo")
                        Xp0093Package.AppendChild(pIdentifierDo)
                        Dim pIdentifierShipToParty As Xml.XmlNode = xmlDoc.CreateElement("IdentifierShipToParty")
                        Xp0093Package.AppendChild(pIdentifierShipToParty)
                        Dim pPackingItem As Xml.XmlNode = xmlDoc.CreateElement("PackingItem")
                        Xp0093Package.AppendChild(pPackingItem)
                        Dim pVin As Xml.XmlNode = xmlDoc.CreateElement("VinCode")
                        Xp0093Package.AppendChild(pVin)

                        ' Each package is attached inside its own line element.
                        Xp0093Lines.AppendChild(Xp0093Package)

                    End While

                    ' Exactly one footer is added after all lines, and only its invoice number is
                    ' filled.
                    Dim Xp0093Footer As Xml.XmlElement = xmlDoc.CreateElement("Xp0093Footer")
                    Dim fInvoiceNr As Xml.XmlNode = xmlDoc.CreateElement("InvoiceNr")
                    fInvoiceNr.InnerText = DocNo
                    Xp0093Footer.AppendChild(fInvoiceNr)
                    Dim fNetAmountInclVat As Xml.XmlNode = xmlDoc.CreateElement("NetAmountInclVat")
                    Xp0093Footer.AppendChild(fNetAmountInclVat)
                    Dim fTaxAmount As Xml.XmlNode = xmlDoc.CreateElement("TaxAmount")
                    Xp0093Footer.AppendChild(fTaxAmount)
                    Dim fTaxType As Xml.XmlNode = xmlDoc.CreateElement("TaxType")
                    Xp0093Footer.AppendChild(fTaxType)

                    Dim fIncoterm1 As Xml.XmlNode = xmlDoc.CreateElement("Incoterm1")
                    Xp0093Footer.AppendChild(fIncoterm1)
                    Dim fIncoterm2 As Xml.XmlNode = xmlDoc.CreateElement("Incoterm2")
                    Xp0093Footer.AppendChild(fIncoterm2)
                    Dim fTransportationMode As Xml.XmlNode = xmlDoc.CreateElement("TransportationMode")
                    Xp0093Footer.AppendChild(fTransportationMode)
                    Dim fDescTransportMode As Xml.XmlNode = xmlDoc.CreateElement("DescTransportMode")
                    Xp0093Footer.AppendChild(fDescTransportMode)
                    Dim fShipmentFrom As Xml.XmlNode = xmlDoc.CreateElement("ShipmentFrom")
                    Xp0093Footer.AppendChild(fShipmentFrom)
                    Dim fSeeContainerNr As Xml.XmlNode = xmlDoc.CreateElement("SeeContainerNr")
                    Xp0093Footer.AppendChild(fSeeContainerNr)
                    Dim fTransportUnitNr As Xml.XmlNode = xmlDoc.CreateElement("TransportUnitNr")
                    Xp0093Footer.AppendChild(fTransportUnitNr)

                    Xp0093Header.AppendChild(Xp0093Footer)

                End Using

                ' The caller already passes a path ending in the directory separator, so this branch
                ' only applies when the function is called with a bare folder.
                If Not LocalFolder.EndsWith(System.IO.Path.DirectorySeparatorChar) Then LocalFolder = LocalFolder.Trim & System.IO.Path.DirectorySeparatorChar
                ' The name was checked for collisions before the XML was built, so Save writes a
                ' new file rather than replacing an existing one.
                xmlDoc.Save(LocalFolder & LocalFileName)
                Return LocalFolder & LocalFileName

            Catch ex As Exception
                ' Sends any failure back to RunTask, whose catch logs the message and ends the
                ' whole run.
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Holds the task's settings. The Category, Description, DisplayName and ReadOnly
        ''' attributes from System.ComponentModel control how a property grid shows and edits them.
        ''' Initialisers supply the defaults for a new configuration.
        ''' </summary>
        Public Class TaskConfiguration
            Inherits TaskInfoConfiguration

            ''' <summary>
            ''' Contact IDs separated by commas. Entries that are not numbers or do not match a
            ''' SYSTEM_Kontakty row are dropped in RunTask, and duplicates are kept only once.
            ''' </summary>
            <Category("Obecné")>
            <Description("Výběr partnerů, od kterých budou exportovány vydané faktury (seznam ID partnerů, odděleno čárkou)")>
            <DisplayName("Seznam partnerů")>
            <[ReadOnly](False)>
            Public Property Partners As String = ""

            ''' <summary>
            ''' Only the absolute value counts: the window always reaches back this many days from
            ''' midnight today.
            ''' </summary>
            <Category("Obecné")>
            <Description("Počet dní nazpět, po které budou načítány doklady partnerů")>
            <DisplayName("Dní nazpět")>
            <[ReadOnly](False)>
            Public Property DaysBack As Integer = 5

            ''' <summary>
            ''' Must be non-empty after trimming; one trailing slash is removed before connecting.
            ''' </summary>
            <Category("Obecné")>
            <Description("Adresa FTP serveru")>
            <[ReadOnly](False)>
            <DisplayName("FTP Adresa")>
            Public Property FTPHost As String = ""

            ''' <summary>
            ''' A value of zero or less stops the run before any connection is attempted.
            ''' </summary>
            <Category("Obecné")>
            <Description("Port FTP serveru")>
            <[ReadOnly](False)>
            <DisplayName("FTP Port")>
            Public Property FTPPort As Integer = 21

            ''' <summary>
            ''' Must be non-empty after trimming, or the run stops with an FTP settings error.
            ''' </summary>
            <Category("Obecné")>
            <Description("Uživatel pro FTP účet")>
            <[ReadOnly](False)>
            <DisplayName("FTP Uživatel")>
            Public Property FTPUser As String = ""

            ''' <summary>
            ''' Must be non-empty after trimming; it is passed to the FTP client as entered, without
            ''' the surrounding spaces.
            ''' </summary>
            <Category("Obecné")>
            <Description("Heslo pro FTP účet")>
            <[ReadOnly](False)>
            <DisplayName("FTP Heslo")>
            Public Property FTPPassword As String = ""

            ''' <summary>
            ''' Passed unchanged to FtpClientClass as its passive-mode flag.
            ''' </summary>
            <Category("Obecné")>
            <Description("Pasivní režim FTP")>
            <[ReadOnly](False)>
            <DisplayName("FTP pasivní režim")>
            Public Property FTPPasiveMode As Boolean = True

            ''' <summary>
            ''' RunTask normalises this to the "/x/" form for the existence check. When building
            ''' upload paths it only appends a trailing slash.
            ''' </summary>
            <Category("Obecné")>
            <Description("Vzdálená složka na FTP účtu")>
            <[ReadOnly](False)>
            <DisplayName("Vzdálená složka")>
            Public Property FTPRemoteFolder As String = ""

            ''' <summary>
            ''' Created if missing. Every XP0093_*.xml file in this folder is deleted after a fully
            ''' successful upload pass, so it must not hold other files matching that pattern.
            ''' </summary>
            <Category("Obecné")>
            <Description("Cesta k dočasné složce na serveru Ixleza")>
            <[ReadOnly](False)>
            <DisplayName("Dočasná složka")>
            Public Property LocalTempFolder As String = ""

        End Class


    End Class

End Namespace
