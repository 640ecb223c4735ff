' Sends one packing label (a row of DOPRAVA_NakladoveListy) to BaseLinker, and gives shared read
' and write access to single shipment columns of that table. BaseLinkerSend reads the label row
' and its issued invoice to build an order info object. It then reuses or creates a BaseLinker
' order, creates a package with retries, stores the order ID and package number on the label, and
' passes the downloaded label bytes to BaseLinkerSaveLabel. BaseLinkerPrintLabel later finds that
' FILES row by label ID and package number and queues it in the virtual print spooler, so the
' label must be saved before it can be printed. The remaining properties read or write one column
' of the label row by ID, log any exception and fall back to an empty, zero or False value.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Documents.Goods
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Documents.Invoices.Issued
Imports Ixleza.ERP.Documents.POS
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Entities.Codebooks
Imports Ixleza.ERP.Entities.Taxes
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Transportation.LabelServices
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace Transportation.PackingLabels

    Partial Public Class PackingLabel
        Inherits Ixleza.ElvaLia.UIBase(Of IPackingLabel)

        ''' <summary>
        ''' Returns True when a package already exists or is created and stored on the label. On
        ''' failure it returns False with a translated message, with the package text that contains
        ''' ERROR, or with the full exception text from the outer handler. Calling it twice for the
        ''' same label does not send the label again, because a stored package number returns
        ''' success at once.
        ''' </summary>
        Public Shared Function BaseLinkerSend(ByVal PackingLabelID As Integer) As BaseLinkerSendResponse

            Try

                ' IDs of zero or below are rejected before any database access.
                If Not PackingLabelID > 0 Then

                    Return New BaseLinkerSendResponse(False, Translation.Translator.TranslateObject("Neplatné ID (NL)"))

                End If

                ' A label that already has a BaseLinker package number is reported as sent without
                ' contacting BaseLinker, so repeated sends never create a second package.
                If BaseLinkerPackageNo(PackingLabelID).Length > 0 Then
                    Return New BaseLinkerSendResponse(True, Translation.Translator.TranslateObject("Odesláno"))
                End If

                '------------------------- Nejprve informace o objednávce - ID total objednávky, ID zásilky, hmotnost balíku

                Dim Info As New Ixleza.ElvaLia.Transportation.LabelServices.BaseLinker.OrderInfoClass()
                ' These keep their defaults when the label row is not found: -1 IDs, zero weight
                ' and dimensions. In that case Info receives no common or delivery data.
                Dim DopravaID As Integer = -1
                Dim PoddopravaID As Integer = -1
                Dim DopravaSkupinaID As Integer = -1
                Dim Hmotnost As Double = 0
                Dim SirkaMM As Double = 0
                Dim VyskaMM As Double = 0
                Dim DelkaMM As Double = 0

                ' DobirkaHodnota is the COD amount on the label and InvDobirkaHodnota is the
                ' invoice total in foreign currency. DobirkaCZK is the amount collected on
                ' delivery and is filled only for DeliveryCash invoices.
                Dim DobirkaHodnota As Double = 0
                Dim DobirkaCZK As Double = 0
                Dim InvDobirkaHodnota As Double = 0
                Dim IDDodaciList As Integer
                Dim Pocet As Integer

                Using Command As New SQLCommand()

                    Command.CommandText = "SELECT * FROM DOPRAVA_NakladoveListy With (NOLOCK) WHERE ID=" & PackingLabelID

                    If Command.Read Then

                        ' The label's own COD amount drives both the unpaid-remainder flags and
                        ' the collected amount below.
                        DobirkaHodnota = Command.ReadDouble("Dobirka_Castka_Hodnota", 0)

                        '----------------- doprava (delivery address)

                        Dim PrijemceMobil As String = Command.ReadString("Prijemce_Mobil", "").Trim()
                        Dim PrijemceTelefon As String = Command.ReadString("Prijemce_Telefon", "").Trim()
                        Dim PrijemceEMail As String = Command.ReadString("Prijemce_Email", "").Trim()
                        Dim PrijemceFirma As String = Command.ReadString("Prijemce_NazevFirmy", "").Trim()
                        Dim PrijemceUlice As String = Command.ReadString("Prijemce_Ulice", "").Trim()
                        Dim PrijemceMesto As String = Command.ReadString("Prijemce_Mesto", "").Trim()
                        Dim PrijemcePSC As String = Command.ReadString("Prijemce_PSC", "").Trim()

                        Dim PrijemceZkratka As String = Command.ReadString("Prijemce_Stat", "").Trim()
                        Dim PrijemceZkratkaIso2 As String = Command.ReadString("Prijemce_Stat_Zkratka", "").Trim()

                        ' The country code sent to BaseLinker is derived by GetCountryCode from
                        ' both the Prijemce_Stat and Prijemce_Stat_Zkratka columns.
                        Dim PrijemceStatZkratka As String = GetCountryCode(PrijemceZkratka, PrijemceZkratkaIso2)

                        '----------------- dobírka (cash on delivery - COD)

                        Dim InvID As Integer = Command.ReadInt32("ID_Doklad", -1)

                        ' Totals and paid amount come from the issued invoice referenced by
                        ' ID_Doklad, and both use the foreign-currency values.
                        Dim InvoiceAmount As IssuedInvoiceAmount = Documents.Invoices.Issued.Invoice.GetAmount(InvID)

                        InvDobirkaHodnota = Convert.ToDouble(InvoiceAmount.TotalForeign)

                        Dim PaidAmount As Double = Convert.ToDouble(InvoiceAmount.PaidAmountForeign)

                        Dim SystemBranchID As Integer = Command.ReadInt32("SystemBranchID", -1)

                        ' The BaseLinker order source ID comes from the branch-specific
                        ' configuration first. It falls back to the global configuration when the
                        ' branch value is zero or negative.
                        Dim BaseLinkerReportSourceID As Integer = Configuration(Of [Global].BaseLinker).O(SystemBranchID).BaselinkerMarketplaceCustomSourceID

                        If BaseLinkerReportSourceID <= 0 Then BaseLinkerReportSourceID = Configuration(Of [Global].BaseLinker).O.BaselinkerMarketplaceCustomSourceID

                        ' The order currency is the label's COD currency, or empty when that
                        ' column is empty.
                        Dim Currency As String = Command.ReadString("Dobirka_Castka_Mena", "")

                        ' The two flags are complementary. With DobirkaHodnota 500 and PaidAmount
                        ' 200, the remainder 300 makes the first flag True and the second False.
                        ' With 500 fully paid, the remainder 0 flips them.
                        Info.InitCommon(Configuration(Of [Global].BaseLinker).O.DefaultStatus, Currency, "", DobirkaHodnota - PaidAmount > 0, DobirkaHodnota - PaidAmount <= 0, "", BaseLinkerReportSourceID)

                        ' --------------------------------------------------------------- platební metoda

                        Dim PayMethod As Payments.PaymentMethods = Ixleza.ERP.Payments.PaymentMethods.Cash

                        ' Without a linked invoice the method stays Cash and DobirkaCZK stays 0.
                        ' With a DeliveryCash invoice the collected amount is the unpaid
                        ' remainder, e.g. 500 minus 200 paid gives 300.
                        If InvID > 0 Then

                            PayMethod = Invoice(Of Issued.Invoice, IssuedInvoiceAmount, Issued.InvoiceItem).PaymentMethod(InvID)

                            DobirkaCZK = If(PayMethod = Payments.PaymentMethods.DeliveryCash, DobirkaHodnota - PaidAmount, 0)

                        End If

                        '-------------------- nastavení doručovací adresy

                        If PrijemceMobil.Length > 0 Then
                            ' The mobile number is preferred. The landline is used only when the
                            ' mobile column is empty after trimming.
                            Info.InitDeliveryInfo("", DobirkaCZK, PrijemceMobil, PrijemceEMail, PrijemceFirma, PrijemceUlice, PrijemceMesto, PrijemcePSC, PrijemceStatZkratka)
                        Else
                            Info.InitDeliveryInfo("", DobirkaCZK, PrijemceTelefon, PrijemceEMail, PrijemceFirma, PrijemceUlice, PrijemceMesto, PrijemcePSC, PrijemceStatZkratka)
                        End If

                        IDDodaciList = Command.ReadInt32("ID_DodaciList", -1)
                        Pocet = Command.ReadInt32("Balik_Pocet", 0)

                        ' A missing or zero Balik_Pocet is clamped to at least 1, so it reads as
                        ' one parcel.
                        If Pocet < 1 Then Pocet = 1

                        Hmotnost = Command.ReadDouble("Hmotnost_Zasilky", 0)
                        SirkaMM = Command.ReadDouble("Rozmer_X", 0)
                        VyskaMM = Command.ReadDouble("Rozmer_Y", 0)
                        DelkaMM = Command.ReadDouble("Rozmer_Z", 0)

                        DopravaID = Command.ReadInt32("ID_Doprava", -1)
                        PoddopravaID = Command.ReadInt32("ID_Poddoprava", -1)
                        ' The transport group ID is derived from the transport ID. Together with
                        ' the sub-transport ID, it is needed to resolve the pickup point.
                        DopravaSkupinaID = Transport.DopravaSkupina(DopravaID)

                    End If


                End Using

                ' ------------------------------------------- metoda Label Webservice Baselinker --------------------------------

                Dim LabelService As Ixleza.ERP.Transportation.LabelServices.BaseLinker = New Ixleza.ERP.Transportation.LabelServices.BaseLinker()

                Dim OrderID As Integer = -1

                ' An existing BaseLinker order is reused when the first linked customer order has
                ' a customer order number containing BL, e.g. BL12345 becomes 12345. Every BL
                ' occurrence is removed, and a non-positive conversion leaves OrderID at -1, so a
                ' new order is created later.
                Dim IDObjednavkyList As List(Of Integer) = OrderIDs(PackingLabelID)

                If IDObjednavkyList.Count > 0 Then

                    Dim cisloobj As String = Documents.Orders.Customer.Order.CisloObjednavkyOdberatele(IDObjednavkyList.First)

                    If cisloobj.Length > 0 Then

                        If cisloobj.Contains("BL") Then

                            cisloobj = cisloobj.Replace("BL", "")

                            If cisloobj.ToInt32() > 0 Then
                                OrderID = cisloobj.ToInt32()
                            End If

                        End If

                    End If

                End If

                Dim TransportType As TransportMethodItem.Types = TransportMethodItem.Types.Standard

                ' A positive sub-transport ID selects pickup-point delivery. The pickup place is
                ' added to Info only when the lookup returns a non-empty ID.
                If PoddopravaID > 0 Then ' Je vybráno vyzvednutí na pobočce

                    '--------------------------- baselinker doprava Maďarsko Packetta

                    Dim PickupPlace As TransportService.PickupPlaceInfoClass = Nothing

                    PickupPlace = TransportService.PickupPlaceInfo(DopravaSkupinaID, PoddopravaID)

                    If PickupPlace.ID.Length > 0 Then
                        Info.InitPickupPointInfo(PickupPlace.ID, PickupPlace.Name, PickupPlace.Address, PickupPlace.City, PickupPlace.ZIPCode)
                    End If

                End If

                '-------------------------- nejprve ale potřebuji informace z konfigurace BaseLinker - třeba ID pošty atd.

                Dim BaseLinkerInfo As Transport.BaseLinkerInfoClass = Nothing

                ' Service code, sub-service code and account ID come from the BaseLinker settings
                ' of the label's transport. They select the carrier service in both CreatePackage
                ' and GetLabel.
                BaseLinkerInfo = Transport.BaseLinkerInfo(DopravaID)

                ' This check runs before the BaseLinker order is created, so an inactive or
                ' incomplete configuration returns without creating any order.
                If Not BaseLinkerInfo.BaseLinkerActive Or BaseLinkerInfo.ServiceCode.Length <= 0 Or BaseLinkerInfo.AccountID.Length <= 0 Then

                    Return New BaseLinkerSendResponse(False, Translation.Translator.TranslateObject("Chyba v konfiguraci BaseLinker pro vybranou dopravu"))

                End If

                '-------------------------- nejprve k balíku vytvořím příslušný záznam objednávky

                If OrderID <= 0 Then OrderID = LabelService.CreateOrder(Info)

                ' A new order is created only when none was found from the customer order number.
                ' If creation also yields no positive ID, the method stops before any package is
                ' attempted.
                If OrderID <= 0 Then
                    Return New BaseLinkerSendResponse(False, Translation.Translator.TranslateObject("Chyba při vytváření BaseLinker objednávky"))
                End If

                '-------------------------- k dále vytvořím balík

                If Hmotnost <= 0 Then Hmotnost = 10

                '-------------------------- nyní již mohu generovat balík na základě daného ID objednávky

                Dim RetryCount As Integer = 0
                ' By this point a non-positive weight has been replaced with 10, so a label with
                ' Hmotnost_Zasilky 0 is sent with weight 10.
                Dim BaseLinkerPackageNumber As String = ""

                RetryCount = 0

                ' CreatePackage is attempted up to four times: RetryCount is 0, 1, 2 and 3 before
                ' each attempt, and the loop ends once it reaches 4. Each failed attempt,
                ' including the last, waits 200 ms, so a fully failing send sleeps about 800 ms.
                Do

                    Try

                        ' An exception in one attempt is logged and turned into an empty number,
                        ' so the loop retries instead of leaving the method.
                        BaseLinkerPackageNumber = LabelService.CreatePackage(OrderID, InvDobirkaHodnota, DobirkaCZK, BaseLinkerInfo.ServiceCode, BaseLinkerInfo.SubServiceCode, BaseLinkerInfo.AccountID, Hmotnost, SirkaMM, VyskaMM, DelkaMM)

                    Catch ex As Exception

                        Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                        BaseLinkerPackageNumber = ""

                    End Try

                    ' A response equal to oczekuje, compared after trimming and lowercasing,
                    ' counts as no package number and triggers another attempt. The If guards only
                    ' this comparison against a Nothing response.
                    If If(BaseLinkerPackageNumber, "").ToLower.Trim() = "oczekuje" Then BaseLinkerPackageNumber = ""

                    If BaseLinkerPackageNumber.Length > 0 Then
                        Exit Do
                    End If

                    System.Threading.Thread.Sleep(200)

                    RetryCount = RetryCount + 1

                Loop While RetryCount <= 3

                '--------------------- vložím přiděleno PackageNo

                If BaseLinkerPackageNumber.Length > 0 Then

                    ' A returned text containing ERROR in any letter case is reported as the
                    ' failure message, and nothing is stored on the label.
                    If BaseLinkerPackageNumber.ToUpper().Contains("ERROR") Then
                        Return New BaseLinkerSendResponse(False, BaseLinkerPackageNumber)
                    End If

                    ' Order ID and package number are stored before the label file is downloaded.
                    ' From here on the label counts as sent, even if GetLabel returns Nothing and
                    ' no file is saved.
                    BaseLinkerOrderID(PackingLabelID) = OrderID
                    BaseLinkerPackageNo(PackingLabelID) = BaseLinkerPackageNumber

                    ' The downloaded bytes are stored in FILES under the package number, which is
                    ' the key BaseLinkerPrintLabel looks up.
                    Dim NLData As Byte() = LabelService.GetLabel(BaseLinkerPackageNumber, BaseLinkerInfo.ServiceCode)

                    If (NLData IsNot Nothing) Then
                        BaseLinkerSaveLabel(PackingLabelID, BaseLinkerPackageNumber, OrderID, NLData)
                    End If

                    Return New BaseLinkerSendResponse(True, Translation.Translator.TranslateObject("Odesláno"))

                Else
                    ' Reached when all four attempts returned no usable package number.
                    Return New BaseLinkerSendResponse(False, Translation.Translator.TranslateObject("Chyba při vytváření BaseLinker balíku"))
                End If


            Catch ex As Exception
                ' Any unexpected error ends the send and returns the exception text as the
                ' response message.
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)

                Return New BaseLinkerSendResponse(False, ex.ToString())

            End Try

        End Function

        ''' <summary>
        ''' uložení štítku z produkce do tabulky FILES
        ''' </summary>
        ''' <param name="PackingLabelID"></param>
        Public Shared Sub BaseLinkerSaveLabel(ByVal PackingLabelID As Integer, ByVal BaseLinkerPackageNumber As String, ByVal BaseLinkerOrderID As Integer, ByVal LabelData() As Byte)

            Try

                ' Nothing is saved for a non-positive label ID or for Nothing data. All errors are
                ' logged and swallowed, so callers get no failure signal.
                If Not PackingLabelID > 0 Then Exit Sub

                If (LabelData IsNot Nothing) Then

                    Using Command As New SQLCommand()

                        ' AddRow creates the FILES row and returns its ID. The UPDATE below fills
                        ' that row's columns in one statement.
                        Dim FID As Integer = Ixleza.ERP.Database.Table.AddRow("FILES")

                        Command.Parameters.Add("@File", System.Data.SqlDbType.Image)
                        Command.Parameters("@File").Value = LabelData

                        Command.Parameters.Add("@FNazev", System.Data.SqlDbType.NVarChar)
                        ' F_Nazev holds the bare package number without extension.
                        ' BaseLinkerPrintLabel matches exactly this value together with
                        ' AttachDocID.
                        Command.Parameters("@FNazev").Value = If(BaseLinkerPackageNumber, "")

                        Command.CommandText = "UPDATE FILES SET "
                        Command.CommandText += "Datum_Insert=" & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(System.DateTime.Now) & ","
                        Command.CommandText += "ID_Folder=" & -1 & ","
                        Command.CommandText += "ID_Uzivatel=" & Session.Info.User.ID & ","
                        Command.CommandText += "F_Nazev=@FNazev,"
                        Command.CommandText += "F_Adresar='" & "" & "',"
                        Command.CommandText += "F_Pripona='.pdf',"
                        ' The file is always recorded with the .pdf extension, and its size is the
                        ' byte length of LabelData.
                        Command.CommandText += "F_Velikost=" & LabelData.Length & ","
                        Command.CommandText += "F_Popis='Baselinker Order ID " & BaseLinkerOrderID & "',"
                        Command.CommandText += "Soubor=@File,"
                        Command.CommandText += "Encrypted=0,"
                        Command.CommandText += "Deleted=0,"
                        Command.CommandText += "Zalohy=0,"
                        Command.CommandText += "Zalohy_Pocet=0,"
                        ' AttachDocType and AttachDocID tie the file to this packing label.
                        Command.CommandText += "AttachDocType=" & DMS.AttachmentDocuments.TRANSPORTATION_LABEL & ","
                        Command.CommandText += "AttachDocID=" & PackingLabelID & " "
                        Command.CommandText += " WHERE ID=" & FID

                        Command.ExecuteNonQuery()

                    End Using

                End If

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try


        End Sub

        ''' <summary>
        ''' vytisknutí BL na známou tiskárnu
        ''' </summary>
        ''' <param name="PackingLabelID"></param>
        Public Shared Sub BaseLinkerPrintLabel(ByVal PackingLabelID As Integer, Optional ByVal NumberOfCopies As Integer = 1)

            Try

                ' Printing needs a stored package number, so labels never sent to BaseLinker exit
                ' here without queuing anything.
                Dim PackageNumber As String = Ixleza.ERP.Transportation.PackingLabels.PackingLabel.BaseLinkerPackageNo(PackingLabelID)

                If PackageNumber.Length = 0 Then Exit Sub

                Using Command As New SQLCommand()

                    Command.Parameters.Add("@PackageNumber", System.Data.SqlDbType.NVarChar)
                    Command.Parameters("@PackageNumber").Value = PackageNumber

                    ' Finds the label file written by BaseLinkerSaveLabel by label ID and package
                    ' number. The default -1 means no file, and then nothing is queued.
                    Command.CommandText = "SELECT TOP 1 (ID) FROM FILES with (nolock) WHERE AttachDocID=" & PackingLabelID & " AND F_Nazev=@PackageNumber"

                    Dim FileID As Integer = Command.ScalarInt32(-1)

                    If FileID > 0 Then

                        ' The command is reused, so @PackageNumber from the lookup stays defined
                        ' and forms the spooler Name, e.g. package 123 becomes 123.pdf.
                        Command.Parameters.Add("@MachineName", System.Data.SqlDbType.NVarChar)
                        Command.Parameters("@MachineName").Value = If(Session.Info.Machine.MachineName, "")

                        ' The spooler row carries the fixed IDReport -889, the FILES ID as text in
                        ' Qry, and the requested copy count. It also holds the current machine
                        ' name (empty when Nothing), empty Qry2 to Qry5 and StartPage and EndPage
                        ' 0.
                        Command.CommandText = "INSERT INTO OBROLIN_PrintSpooler_Virtual (IDReport,Name,Qry,Qry2,Qry3,Qry4,Qry5,Copies,QryType,StartPage,EndPage,VirtualServer ) " _
                                & "VALUES ( -889, " _
                                & "@PackageNumber + '.pdf', '" & FileID.ToString() & "' ,'','','',''," & NumberOfCopies & ",1,0,0,@MachineName) "


                        Command.ExecuteNonQuery()

                    End If

                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try


        End Sub

        ''' <summary>
        ''' Reads and writes the EAN_Dynamic column of one label row. The getter returns an empty
        ''' string on error, and the setter logs and ignores failures.
        ''' </summary>
        Public Shared Property EANDynamic(ByVal IDNaklList As Integer) As String
            Get
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "SELECT EAN_Dynamic from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
                        Return Command.ScalarString
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return ""
                    End Try
                End Using
            End Get
            Set(ByVal value As String)
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "UPDATE DOPRAVA_NakladoveListy SET EAN_Dynamic=@EANDyn WHERE ID=" & IDNaklList
                        Command.AddParameter("EANDyn", SqlDbType.NVarChar, value)
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set

        End Property

        ''' <summary>
        ''' Same pattern as EANDynamic, applied to the EAN_Dynamic_Others column.
        ''' </summary>
        Public Shared Property EANDynamicOthers(ByVal IDNaklList As Integer) As String
            Get
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "SELECT EAN_Dynamic_Others from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
                        Return Command.ScalarString
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return ""
                    End Try
                End Using
            End Get
            Set(ByVal value As String)
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "UPDATE DOPRAVA_NakladoveListy SET EAN_Dynamic_Others=@EANDyn WHERE ID=" & IDNaklList
                        Command.AddParameter("EANDyn", SqlDbType.NVarChar, value)
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set

        End Property

        ''' <summary>
        ''' Reads and writes Prijemce_Stat_Zkratka, one of the two columns BaseLinkerSend passes to
        ''' GetCountryCode.
        ''' </summary>
        Public Shared Property StatZkratka(ByVal IDNaklList As Integer) As String
            Get
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "SELECT Prijemce_Stat_Zkratka from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
                        Return Command.ScalarString
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return ""
                    End Try

                End Using
            End Get
            Set(ByVal value As String)
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Prijemce_Stat_Zkratka=@StatZkratka WHERE ID=" & IDNaklList
                        Command.AddParameter("StatZkratka", SqlDbType.NVarChar, value)
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using

            End Set
        End Property

        ''' <summary>
        ''' Computes shipment weight from the label's items as the sum of product DINFO_Vaha times
        ''' item Quantity, with a missing weight counted as 0. E.g. items weighing 1.5 x 2 and 0.5 x
        ''' 4 give 3 + 2 = 5.
        ''' </summary>
        Public Shared ReadOnly Property WeightFromItems(ByVal PackingLabelID As Integer) As Double
            Get

                Using Command As New SQLCommand
                    Try

                        ' The LEFT JOINs keep the label row even when it has no items or an item's
                        ' product row is absent.
                        Command.CommandText = " " &
                            vbCrLf & vbTab & "SELECT" & vbTab & vbTab & "Sum(isnull(SKLAD_Produkty.DINFO_Vaha, 0) * DOPRAVA_NakladoveListy_Items.Quantity)" & vbTab & "Weight " &
                            vbCrLf & vbTab & "FROM" & vbTab & vbTab & "DOPRAVA_NakladoveListy" & vbTab & vbTab & vbTab & "with (nolock) " &
                            vbCrLf & vbTab & "LEFT JOIN" & vbTab & "DOPRAVA_NakladoveListy_Items" & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "DOPRAVA_NakladoveListy_Items.PackingLabelID = DOPRAVA_NakladoveListy.ID " &
                            vbCrLf & vbTab & "LEFT JOIN" & vbTab & "SKLAD_Produkty" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_Produkty.ID = DOPRAVA_NakladoveListy_Items.CatalogItemID " &
                            vbCrLf & vbTab & "WHERE" & vbTab & vbTab & "DOPRAVA_NakladoveListy.ID = " & PackingLabelID

                        Return Command.ScalarDouble()

                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return 0
                    End Try
                End Using

            End Get

        End Property

        ''' <summary>
        ''' Returns Hmotnost_Zasilky as a number, the same column Vaha exposes as text. It returns 0
        ''' on error.
        ''' </summary>
        Public Shared ReadOnly Property Vaha_Double(ByVal IDNaklList As Integer) As Double
            Get
                Using Command As New SQLCommand
                    Try

                        Command.CommandText = "SELECT Hmotnost_Zasilky from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
                        Return Command.ScalarDouble

                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return 0
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Text form of Hmotnost_Zasilky. The getter defaults to "0", and the setter sends the
        ''' given string as an NVarChar parameter.
        ''' </summary>
        Public Shared Property Vaha(ByVal IDNaklList As Integer) As String
            Get
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "SELECT Hmotnost_Zasilky from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
                        Return Command.ScalarString("0")
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return "0"
                    End Try

                End Using
            End Get
            Set(ByVal value As String)
                Using Command As New SQLCommand
                    Try
                        ' The return value of AddParameter is concatenated into the SQL text as
                        ' the placeholder for the value.
                        Command.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Hmotnost_Zasilky = " + Command.AddParameter("@Vaha", SqlDbType.NVarChar, value) + " WHERE ID=" & IDNaklList
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Saturday delivery flag, stored in Dorucit_Sobota and written as literal 1 or 0. The
        ''' getter returns False on error.
        ''' </summary>
        Public Shared Property SobotniDoruceni(ByVal IDNaklList As Integer) As Boolean
            Get
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "SELECT Dorucit_Sobota from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
                        Return Command.ScalarBoolean
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return False
                    End Try
                End Using
            End Get
            Set(ByVal value As Boolean)
                Using Command As New SQLCommand
                    Try
                        Command.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Dorucit_Sobota=" & If(value, 1, 0) & " WHERE ID=" & IDNaklList
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    End Try
                End Using
            End Set
        End Property


    End Class

End Namespace
