' Connects the ERP to the BaseLinker service in two directions. The outer class gets its service
' address and token from the branch configuration. It stores and reads BaseLinker order and
' package numbers on packing lists. It also turns an incoming BaseLinker order into an
' OrderPreparationResponse: duplicates are rejected, the transport code is mapped through an XML
' pair list, the invoicing contact and a delivery branch contact are found or created, and a net
' delivery price is computed. The nested WebController answers marketplace requests by checking
' "bl_pass", dispatching on "action" and serializing a dictionary to JSON, with ProductsList
' building a filtered, paged product export from SQL.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Sale
Imports Ixleza.ElvaLia.Partner
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json

Namespace Transportation.LabelServices
    ''' <summary>
    ''' Extends the library BaseLinker client with the ERP side: packing-list persistence, contact
    ''' matching and creation, and order preparation. Nested types carry the data passed between
    ''' these steps.
    ''' </summary>
    Public Class BaseLinker
        Inherits ElvaLia.Transportation.LabelServices.BaseLinker


        ''' <summary>
        ''' Reads ServiceURL and APIToken from the BaseLinker configuration of the given branch,
        ''' trims both and hands them to the base constructor. The default BranchID of -1 is passed
        ''' through unchanged to the configuration lookup, and each value comes from its own lookup
        ''' call.
        ''' </summary>
        Public Sub New(Optional BranchID As Integer = -1)
            MyBase.new(Configuration(Of Config.Global.BaseLinker).O(BranchID).ServiceURL.ToString.Trim, Configuration(Of Config.Global.BaseLinker).O(BranchID).APIToken.ToString.Trim)
        End Sub
        ''' <summary>
        ''' Maps the three named E_BASELINKER_ERRLIST values to their own translated messages. Every
        ''' other value, including any added to the enum later, falls to the generic unknown-error
        ''' text, so callers always get a non-empty message to show.
        ''' </summary>
        Public Function ResolveErr(err As E_BASELINKER_ERRLIST) As String
            Select Case err
                Case E_BASELINKER_ERRLIST.WRONG_REQUEST
                    Return Translation.Translator.TranslateObject("Chyba ve stupních parametrech při volání služby BaseLinker.")
                Case E_BASELINKER_ERRLIST.SERVICE_ERR
                    Return Translation.Translator.TranslateObject("Chyba komunikace se službou BaseLinker.")
                Case E_BASELINKER_ERRLIST.INIT_FAILED
                    Return Translation.Translator.TranslateObject("Chybí konfigurace pro službu BaseLinker.")
                Case Else
                    Return Translation.Translator.TranslateObject("Naznámá chyba ve službě BaseLinker.")
            End Select

        End Function
        ''' <summary>
        ''' Appending "" turns Nothing into an empty string, so Length never throws here. Longer
        ''' values are cut to the first maxLength characters, e.g. "Novak s.r.o." with 5 gives
        ''' "Novak". The contact inserts use this to fit column widths such as 30, 80, 100 and 250.
        ''' </summary>
        Private Shared Function LimitLength(value As String, maxLength As Integer) As String
            value = value & ""
            If value.Length > maxLength Then Return value.Substring(0, maxLength)
            Return value
        End Function
        ''' <summary>
        ''' Writes both BaseLinker numbers onto the DOPRAVA_NakladoveListy row whose ID is
        ''' IDPackingList, in one UPDATE. Nothing becomes an empty string through &amp; "". If no
        ''' row has that ID, nothing changes and no error is raised. Exceptions are only logged, so
        ''' the caller gets no sign of failure.
        ''' </summary>
        Public Shared Sub UpdatePackageInfo(IDPackingList As Integer, OrderNo As String, PackageNo As String)
            Try
                Using SQL As New SQLCommand
                    SQL.CommandText = "  UPDATE DOPRAVA_NakladoveListy SET "
                    SQL.CommandText &= "     BaseLinker_OrderNo=" & SQL.AddParameter("OrderNo", SqlDbType.NVarChar, OrderNo & "") & ","
                    SQL.CommandText &= "     BaseLinker_PackageNo=" & SQL.AddParameter("PackageNo", SqlDbType.NVarChar, PackageNo & "") & " "
                    SQL.CommandText &= " WHERE ID=" & IDPackingList
                    SQL.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub
        ''' <summary>
        ''' Reads the numbers stored by UpdatePackageInfo back, together with the service code and
        ''' account number of the transport linked through ID_Doprava. The LEFT JOIN still returns
        ''' the packing list when no transport row matches; those two fields then read as empty.
        ''' With no packing-list row, or on any exception, the caller gets a PackageInfo with its
        ''' empty-string defaults.
        ''' </summary>
        Public Shared Function GetPackageInfo(IDPackingList As Integer) As PackageInfo
            Try
                Dim rtn As New PackageInfo
                Using SQL As New SQLCommand
                    Dim mr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    SQL.CommandText = "  SELECT BaseLinker_OrderNo
                                            ,BaseLinker_PackageNo
	                                        ,DOPRAVA_CIS_SeznamDoprav.UseBaseLinker
	                                        ,DOPRAVA_CIS_SeznamDoprav.BaseLinker_ServiceCode 
	                                        ,DOPRAVA_CIS_SeznamDoprav.BaseLinker_AccountNo
                                        FROM DOPRAVA_NakladoveListy with (nolock)
                                        LEFT JOIN DOPRAVA_CIS_SeznamDoprav with (nolock) ON DOPRAVA_CIS_SeznamDoprav.ID=DOPRAVA_NakladoveListy.ID_Doprava 
                                        WHERE DOPRAVA_NakladoveListy.ID=" & IDPackingList
                    mr = SQL.ExecuteReader
                    If mr.Read Then
                        rtn.AccountNo = mr("BaseLinker_AccountNo").ToString
                        ' A NULL column comes back as DBNull, whose ToString is an empty string.
                        ' The & "" and Trim therefore leave every field as a trimmed, non-null
                        ' string.
                        rtn.AccountNo = (rtn.AccountNo.ToString & "").Trim
                        rtn.PackageNo = mr("BaseLinker_PackageNo").ToString
                        rtn.PackageNo = (rtn.PackageNo & "").Trim
                        rtn.ServiceCode = mr("BaseLinker_ServiceCode").ToString
                        rtn.ServiceCode = (rtn.ServiceCode & "").Trim
                        rtn.OrderNo = mr("BaseLinker_OrderNo").ToString
                        rtn.OrderNo = (rtn.OrderNo & "").Trim

                    End If
                    ' The reader is closed before the Using block disposes the command it came
                    ' from.
                    mr.Close()
                End Using
                Return rtn
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return New PackageInfo
            End Try
        End Function

        ''' <summary>
        ''' Finds the head (non-branch, Je_Provozovna = 0) contact of an invoicing party. A
        ''' non-empty VAT number is matched alone. Without one, the contact needs exact equality on
        ''' name, street, city, postcode and the country name derived from the code. For a hit, it
        ''' checks whether the email and phone already exist in the contact's list and reads the
        ''' contact's e-shop centre and stock. Only IDFound &gt; 0 means a match.
        ''' </summary>
        Private Function SearchForInvoiceContact(VAT As String, FullName As String, Address As String, City As String, Postcode As String, CountryCode As String, Email As String, Phone As String) As SearchContactResponse
            Dim rtn As New SearchContactResponse
            ' -1 marks "not found" or "not set". PrepareForOrder only uses IDFound, CentreID and
            ' StockID when they are above 0.
            rtn.IDFound = -1
            rtn.CentreID = -1
            rtn.StockID = -1
            rtn.VATFound = False
            rtn.EmailFound = False


            Try
                Using SQL As New SQLCommand
                    Dim IDFound As Integer = -1
                    ' The VAT path wins whenever a VAT number is given. If it finds nothing, the
                    ' name and address match is not tried, and the caller creates a new contact.
                    If (VAT & "").Trim.Length > 0 Then
                        SQL.CommandText = " 
  SELECT      TOP 1   ID 
  FROM        SYSTEM_Kontakty     with (nolock) 
  WHERE       DIC LIKE " & SQL.AddParameter("DIC", SqlDbType.NVarChar, VAT) & " 
          AND Je_Provozovna = 0 "
                        ' LIKE is given the VAT value with no wildcards added, so it compares
                        ' against the whole stored DIC.
                        IDFound = SQL.ScalarInt32(-1)
                    Else
                        ' Every address part must equal the stored value exactly. For example, a
                        ' street written differently, or a postcode with a space where the stored
                        ' one has none, misses the contact, and a new head contact is created
                        ' later.
                        SQL.CommandText = " 
  SELECT      TOP 1   ID 
  FROM        SYSTEM_Kontakty     with (nolock) 
  WHERE       NazevFirmy = " & SQL.AddParameter("NazevFirmy", SqlDbType.NVarChar, FullName) & " 
          AND Ulice = " & SQL.AddParameter("Ulice", SqlDbType.NVarChar, Address) & " 
          AND Mesto = " & SQL.AddParameter("Mesto", SqlDbType.NVarChar, City) & " 
          AND PSC = " & SQL.AddParameter("PSC", SqlDbType.NVarChar, Postcode) & " 
          AND Stat = " & SQL.AddParameter("Stat", SqlDbType.NVarChar, Ixleza.ERP.Culture.CountryList.GetInfo(CountryCode).Country) & " 
          AND Je_Provozovna = 0 "
                        IDFound = SQL.ScalarInt32(-1)
                    End If
                    If IDFound > 0 Then
                        rtn.IDFound = IDFound
                        ' VATFound is true only when the match came through the VAT path.
                        ' EmailFound starts false again and is decided by the count below.
                        rtn.VATFound = (VAT & "").Trim.Length > 0
                        rtn.EmailFound = False
                        ' Counts list rows of the found contact whose trimmed content matches the
                        ' email, whatever their type. Any positive count sets EmailFound. An empty
                        ' email only matches rows whose trimmed content is empty.
                        SQL.CommandText = "SELECT count(*) FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE KontaktID=" & IDFound & " AND LTRIM(RTRIM(ObsahKontaktu)) LIKE " & SQL.AddParameter("Email", SqlDbType.NVarChar, Email & "")
                        If SQL.ScalarInt32(-1) > 0 Then
                            rtn.EmailFound = True
                        End If
                        ' The phone check reuses this command with a parameter name different from
                        ' the email one. PhoneFound stays at its structure default of False unless
                        ' a row matches.
                        SQL.CommandText = "SELECT count(*) FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE KontaktID=" & IDFound & " AND LTRIM(RTRIM(ObsahKontaktu)) LIKE " & SQL.AddParameter("Phone", SqlDbType.NVarChar, Phone & "")
                        If SQL.ScalarInt32(-1) > 0 Then
                            rtn.PhoneFound = True
                        End If
                        ' Centre and stock are read in two separate scalar queries, each with -1
                        ' as the fallback handed to ScalarInt32. The caller only takes them over
                        ' when they are positive.
                        SQL.CommandText = "SELECT Eshop_IDStredisko FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & IDFound
                        rtn.CentreID = SQL.ScalarInt32(-1)
                        SQL.CommandText = "SELECT Eshop_IDSklad FROM SYSTEM_Kontakty with (nolock) WHERE ID=" & IDFound
                        rtn.StockID = SQL.ScalarInt32(-1)

                    End If
                End Using
                Return rtn
            Catch ex As Exception
                ' On failure only the match flags and IDFound are reset. CentreID and StockID may
                ' still hold values read before the exception, but callers ignore them because
                ' IDFound is -1.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                rtn.IDFound = -1
                rtn.VATFound = False
                rtn.EmailFound = False
                Return rtn
            End Try
        End Function
        ''' <summary>
        ''' Imported orders are recognised by a customer order number of "BL" followed by the
        ''' BaseLinker order id. For example, OrderID 12345 looks for 'BL12345'. The id is an
        ''' Integer, so only digits are concatenated and the LIKE has no wildcards. Lookup errors
        ''' return -1, which PrepareForOrder reads as "not yet imported".
        ''' </summary>
        Private Function SearchForBLOrder(OrderID As Integer) As Integer
            Try
                Dim rtn As Integer = -1
                Using SQL As New SQLCommand
                    SQL.CommandText = "SELECT TOP 1 ID FROM OBJEDNAVKY with (nolock) WHERE Cislo_Objednavky_Odberatele LIKE 'BL" & OrderID & "'"
                    rtn = SQL.ScalarInt32(-1)
                End Using
                Return rtn
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Price data of one order line, derived by PrepareProduct: unit and total prices, both
        ''' gross and net, plus the quantity and VAT rate in percent.
        ''' </summary>
        Public Structure IxlezaProductData
            Dim ProductGroupID As Integer
            Dim PriceTotalBrutto As Double
            Dim PriceTotalNetto As Double
            Dim PriceUnitBrutto As Double
            Dim PriceUnitNetto As Double
            Dim Quantity As Double
            Dim VATRate As Double
        End Structure
        ''' <summary>
        ''' Treats PriceBrutto as the gross unit price and removes VAT by dividing by 1 + rate/100.
        ''' ProductGroupID takes the BaseLinker ProductID unchanged. For an exception, Return
        ''' Nothing yields a zero-filled structure rather than a null reference.
        ''' </summary>
        Public Function PrepareProduct(itm As BaselinkerProduct, CentreID As Integer) As IxlezaProductData
            Try
                Dim rtn As New IxlezaProductData
                ' Worked example: PriceBrutto 121, TaxRate 21 and Quantity 3 give mul 1.21, unit
                ' net 100, total gross 363 and total net 300.
                Dim mul As Double = 1 + (itm.TaxRate / 100)
                rtn.PriceUnitBrutto = itm.PriceBrutto
                rtn.PriceUnitNetto = itm.PriceBrutto / mul
                rtn.PriceTotalBrutto = rtn.PriceUnitBrutto * itm.Quantity
                rtn.PriceTotalNetto = rtn.PriceUnitNetto * itm.Quantity
                rtn.ProductGroupID = itm.ProductID
                rtn.Quantity = itm.Quantity
                rtn.VATRate = itm.TaxRate
                Return rtn
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Chooses one concrete product under the level-1 group GroupID. Ranking is: FIFO stock in
        ''' the centre's main warehouse, then FIFO stock anywhere, non-archived first, supplier
        ''' stock, and finally the lowest purchase price, where a zero price is ranked as 999999.
        ''' The WHERE on DOD.WhsHideOnEshop drops products without a supplier settings row that
        ''' allows the e-shop. Returns -1 when nothing qualifies or on error.
        ''' </summary>
        Protected Function SearchForProduct(GroupID As Integer, CentreID As Integer) As Integer
            Try
                Using SQL As New SQLCommand
                    SQL.AddParameter("@ProduktGroupID", SqlDbType.Int, GroupID)
                    ' The parameters are added before CommandText and referenced by their @ names
                    ' in the SQL text below.
                    SQL.AddParameter("@IDSklad", SqlDbType.Int, Company.Warehouse.IDHlavniSkladStrediska(CentreID))
                    SQL.CommandText = "SELECT TOP 1 P.ID    
                                      FROM SKLAD_Produkty G with(nolock)
                                      LEFT JOIN SKLAD_Produkty P with(nolock) ON G.ID = P.ID_Parent and G.ID_Level = 1
                                      LEFT JOIN SKLAD_Karty MAG_KL with(nolock) ON MAG_KL.ID_Produkt = P.ID and ID_Sklad = @IDSklad
                                      LEFT JOIN SKLAD_Karty MAG with(nolock) ON MAG.ID_Produkt = P.ID 
                                      LEFT JOIN SYSTEM_Kontakty_Dodavatele_StavSkladu MAG_DOD with(nolock) ON MAG_DOD.ID_Produkt = P.ID
                                      LEFT JOIN SYSTEM_Kontakty_Settings DOD with(nolock) ON DOD.IDPartner = P.ID_Dodavatel
                                      WHERE G.ID = @ProduktGroupID and DOD.WhsHideOnEshop = 0
                                      ORDER BY MAG_KL.MJ_FIFO desc, MAG.MJ_FIFO desc, P.Archivace asc, MAG_DOD.MJ_Skladem desc, 
                                      CASE WHEN P.Cena_Nakupni = 0 then 999999 else P.Cena_Nakupni END ASC"
                    ' ScalarInt32 takes the single ID picked by TOP 1 and the ORDER BY, with -1 as
                    ' its fallback.
                    Return SQL.ScalarInt32(-1)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function
        ''' <summary>
        ''' Result of PrepareForOrder. Status says which fields can be trusted. Only OK fills
        ''' MainID, BranchID, the transport ids, the net delivery price and the note. CentreID and
        ''' StockID are set at the start of the call and may later be replaced by the matched
        ''' contact's own values.
        ''' </summary>
        Public Structure OrderPreparationResponse
            Dim MainID As Integer
            Dim BranchID As Integer
            Dim TransportID As Integer
            Dim TransportGroupID As Integer
            Dim TransportServiceID As Integer
            Dim DeliveryPointID As Integer
            Dim DeliveryPriceNetto As Double
            Dim CentreID As Integer
            Dim StockID As Integer
            Dim OrderNote As String
            Dim Status As OrderPreparationStatus
            Dim StatusText As String
        End Structure
        ''' <summary>
        ''' OrderPreparationStatus: _NA is the value before any check. Every early exit of
        ''' PrepareForOrder sets one of the other members, and SYSERR carries the exception text in
        ''' StatusText.
        ''' </summary>
        Public Enum OrderPreparationStatus
            _NA = -1
            OK = 1
            ALREADY_EXIST = 2
            SYSERR = 3
            WRONG_REQUEST_DATA = 4
            TRANSPORT_INFO_MISSING = 5
            NO_PRODUCTS_TO_IMPORT = 6
        End Enum
        ''' <summary>
        ''' Turns a carrier's pickup-point code into the id of the matching row in the local branch
        ''' table for that carrier. The transport's pickup type decides which table is searched.
        ''' Types with no table here, and any error, give -1, which the caller keeps as "no delivery
        ''' point".
        ''' </summary>
        Private Function GetPickupID(TransportID As Integer, Selected As String) As Integer
            Try
                Dim rtn As Integer = -1
                Dim exCode As String = ""
                ' The pickup type is looked up from the transport id passed in. PrepareForOrder
                ' passes the transport group id here.
                Dim pickupType = TransportService.PickupType(TransportID)
                Using SQL As New SQLCommand
                    Dim mr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Select Case pickupType
                        Case TransportMethodItem.Types.Zasilkovna

                            ' Zasilkovna, Balikovna and unlisted types run a constant query, so
                            ' the result is always -1 for them.
                            SQL.CommandText = "SELECT -1"
                        Case TransportMethodItem.Types.PPL
                            ' PPL and DPD match the code against BranchID among non-archived
                            ' branches. InPost below matches BranchCode instead.
                            SQL.CommandText = "SELECT TOP 1 ID from DOPRAVA_CIS_PPL_Branches with (nolock) where Archived = 0 and BranchID = " & SQL.AddParameter("BranchID", SqlDbType.NVarChar, Selected & "") & " "
                        Case TransportMethodItem.Types.DPD
                            SQL.CommandText = "SELECT TOP 1 ID from DOPRAVA_CIS_DPD_Branches with (nolock) where Archived = 0 and BranchID = " & SQL.AddParameter("BranchID", SqlDbType.NVarChar, Selected & "") & " "

                        Case TransportMethodItem.Types.Balikovna
                            SQL.CommandText = "SELECT -1"
                        Case TransportMethodItem.Types.InPost
                            SQL.CommandText = "SELECT ID from DOPRAVA_CIS_InPost_Branches with (nolock) where Archived = 0 and BranchCode = " & SQL.AddParameter("BranchCode", SqlDbType.NVarChar, Selected & "")
                        Case TransportMethodItem.Types.PersonalPick
                            ' Personal pickup ignores the selected code and returns the first
                            ' centre flagged SupportsPersonalPicking.
                            SQL.CommandText = "SELECT TOP 1 ID FROM PROVOZOVNY_CIS_Strediska with (nolock) WHERE SupportsPersonalPicking = 1 "
                        Case Else
                            SQL.CommandText = "SELECT -1"
                    End Select
                    Return SQL.ScalarInt32(-1)


                End Using
                Return rtn
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function
        ''' <summary>
        ''' Validates and maps one BaseLinker order in a fixed order. The checks run as: order id,
        ''' duplicate import, transport mapping, pickup point, transport service, product list, head
        ''' contact and delivery branch contact, admin note, then net delivery price. Each failing
        ''' check returns at once with Status and StatusText set. Contact rows written during the
        ''' contact step stay in the database even when the final status is WRONG_REQUEST_DATA. Any
        ''' exception ends in SYSERR.
        ''' </summary>
        Public Function PrepareForOrder(OrderID As Integer, CentreID As Integer, StockID As Integer, COD As Boolean, UserLogin As String, Phone As String, Email As String, WantInvoice As Boolean, InvoicingInfo As BillingInformation, DeliveryInfo As DeliveryInformation, DeliveryPointInfo As DeliveryPointInfo, Products As List(Of BaselinkerProduct), CurrencyISO As String, BLTransportModuleCode As String, BLTransportAlterCode As String, AvailableTransportPairs As String, DeliveryPriceBrutto As Double, AdminComment As String, DefaultSettingsCustomerPayer As Integer) As OrderPreparationResponse

            Dim rtn As New OrderPreparationResponse
            Try
                rtn.CentreID = CentreID

                ' An explicit StockID wins. Otherwise the main warehouse of CentreID is used. A
                ' matched contact's own stock can still override this later.
                If StockID > 0 Then
                    rtn.StockID = StockID
                Else
                    rtn.StockID = Company.Warehouse.IDHlavniSkladStrediska(CentreID)
                End If
                rtn.Status = OrderPreparationStatus._NA
                ' A non-positive id is rejected before any database access.
                If OrderID <= 0 Then
                    rtn.Status = OrderPreparationStatus.WRONG_REQUEST_DATA
                    rtn.StatusText = Translation.Translator.TranslateObject("Neplatné ID objednávky ze systému Baselinker.")
                    Return rtn
                End If
                'Kontrola ID Objednávky
                Dim BLOrderFound As Integer = SearchForBLOrder(OrderID)
                ' Any existing order numbered "BL" plus this id stops the import, so repeated
                ' calls for the same BaseLinker order create no second order.
                If BLOrderFound > 0 Then
                    rtn.Status = OrderPreparationStatus.ALREADY_EXIST
                    rtn.StatusText = Translation.Translator.TranslateObject("Objednávka již byla založena v systému Ixleza.")
                    Return rtn
                End If

                'Kontrola Služby
                Dim IDDoprava As Integer = -1
                ' Both transport ids stay -1 unless a pair matches below and the transport list
                ' holds a UseBaseLinker row for that pair's group.
                Dim IDDopravaSkupina As Integer = -1
                Dim IDDopravaServisniPobocka As Integer = -1

                Dim doc As New System.Xml.XmlDocument
                ' AvailableTransportPairs must be XML with /Data/Pair elements. Each pair needs
                ' BaselinkerTransportCode, IxlezaTransportGroupID and
                ' BaselinkerTransportAlterText children. Malformed XML or a missing child throws
                ' and ends in SYSERR.
                doc.LoadXml(AvailableTransportPairs)
                ' Only /Data/Pair elements directly under the root are read. An empty list leaves
                ' the transport unresolved, which ends in TRANSPORT_INFO_MISSING.
                Dim nl As Xml.XmlNodeList = doc.SelectNodes("/Data/Pair")
                BLTransportAlterCode = (BLTransportAlterCode & "").Trim
                BLTransportModuleCode = (BLTransportModuleCode & "").Trim
                For Each itm As Xml.XmlNode In nl
                    Dim nBLTransportModuleCode As String = (itm.SelectSingleNode("BaselinkerTransportCode").InnerText & "").Trim
                    Dim nSkupinaID As Integer = (itm.SelectSingleNode("IxlezaTransportGroupID").InnerText & "").ToInt32(-1)
                    Dim nBLTransportModuleAlterCode As String = (itm.SelectSingleNode("BaselinkerTransportAlterText").InnerText & "").Trim
                    ' A pair matches on the module code, case-insensitively, as long as the pair's
                    ' code is neither "-1" nor empty. It also matches when the incoming
                    ' alternative text is non-empty and equals the pair's text,
                    ' case-insensitively. For example, a pair with code "dpd" matches an incoming
                    ' "DPD". The first matching pair ends the loop even when its group has no
                    ' BaseLinker-enabled transport.
                    If (nBLTransportModuleCode.ToLower = BLTransportModuleCode.ToLower And nBLTransportModuleCode <> "-1" And nBLTransportModuleCode.Length > 0) Or (BLTransportAlterCode.ToLower = nBLTransportModuleAlterCode.ToLower And BLTransportAlterCode.Length > 0) Then
                        Using SQL As New SQLCommand
                            ' Picks the first transport of the pair's group that has UseBaseLinker
                            ' = 1. Its ID and SkupinaID are read through a -1 fallback and
                            ' converted via String to Int32.
                            SQL.CommandText = "SELECT TOP 1 * FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE SkupinaID=" & nSkupinaID & " AND UseBaseLinker=1"
                            If SQL.Read Then
                                IDDoprava = CType(SQL.Reader("ID", -1), String).ToInt32
                                IDDopravaSkupina = CType(SQL.Reader("SkupinaID", -1), String).ToInt32

                            End If
                        End Using
                        ' Later pairs are never considered, so pair order in the configuration
                        ' decides ties.
                        Exit For
                    End If
                Next
                rtn.DeliveryPointID = -1
                ' The pickup lookup runs only when a point id was sent and a transport group was
                ' found. Otherwise DeliveryPointID stays -1.
                If DeliveryPointInfo.DeliveryPointID.Length > 0 And IDDopravaSkupina > 0 Then
                    rtn.DeliveryPointID = GetPickupID(IDDopravaSkupina, DeliveryPointInfo.DeliveryPointID)
                End If
                Dim SoubeziciSluzba As Integer = -1
                Using SQL As New SQLCommand
                    ' Takes the first ServiceID priced for the transport group. It becomes
                    ' TransportServiceID, and the fallback is -1.
                    SQL.CommandText = "SELECT TOP 1 ServiceID FROM DOPRAVA_Prices with (nolock) WHERE TransportID=" & IDDopravaSkupina
                    SoubeziciSluzba = SQL.ScalarInt32(-1)

                End Using
                ' The transport check comes after the lookups above. StatusText appends the
                ' incoming module code, e.g. "... [Code: dpd]", so the unmapped code is visible.
                If IDDopravaSkupina <= 0 Then
                    rtn.Status = OrderPreparationStatus.TRANSPORT_INFO_MISSING
                    rtn.StatusText = Translation.EnumExtenstion.Translate(Texts.Order_Transport_Not_Found) & " [Code: " & BLTransportModuleCode & "]"
                    Return rtn
                End If

                'Kontrola zboží
                If Products.Count <= 0 Then
                    ' The empty product check comes before the contact step, so a rejected empty
                    ' order writes no contacts.
                    rtn.Status = OrderPreparationStatus.NO_PRODUCTS_TO_IMPORT
                    rtn.StatusText = Translation.EnumExtenstion.Translate(Texts.Order_Items_Missing)
                    Return rtn
                End If
                'Kontrola uživatele a až potom založíme objedávku. Kontakty se budou zakládat automaticky v případě, pokud se neshodují adresy, nebo nejsou nalezeny podle zadaných identifikátorů.
                Dim IDMainContact As Integer = -1
                Dim IDBranchContact As Integer = -1

                ' The invoicing VAT number, customer name, street, city, ZIP and state code choose
                ' the head contact. Email and phone only decide which contact-list rows must be
                ' added.
                Dim result = SearchForInvoiceContact(InvoicingInfo.CompanyInformation.Dic, InvoicingInfo.GetCustomerName, InvoicingInfo.Address.Street, InvoicingInfo.Address.City, InvoicingInfo.Address.ZIPCode, InvoicingInfo.Address.State, Email, Phone)
                ' No head contact was found. A new SYSTEM_Kontakty row is created, and the id
                ' returned by AddRow is filled by the UPDATE below.
                If result.IDFound <= 0 Then
                    Using SQL As New SQLCommand
                        Dim aID As Integer = Database.Table.AddRow("SYSTEM_Kontakty")
                        ' ZaraditJako takes the login when one is given and the customer name
                        ' otherwise, cut to 30 characters. PlatceDPH is 1 exactly when a DIC is
                        ' present. Eshop_IDSklad is the centre's main warehouse. ID_Centraly is
                        ' set to the row's own id, which the branch search later tells apart by
                        ' requiring ID <> ID_Centraly. The currency comes from the order's ISO
                        ' code.
                        SQL.CommandText = "UPDATE     SYSTEM_Kontakty SET    " & _
                                    "    ZaraditJako=" & SQL.AddParameter("ZaraditJako", SqlDbType.NVarChar, LimitLength(If(UserLogin.Length > 0, UserLogin, InvoicingInfo.GetCustomerName), 30)) & ", " & _
                                    "    NazevFirmy=" & SQL.AddParameter("NazevFirmy", SqlDbType.NVarChar, LimitLength(InvoicingInfo.GetCustomerName, 250)) & ", " & _
                                    "    TitulPredJmenem='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 15) & "', " & _
                                    "    KrestniJmeno='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 40) & "', " & _
                                    "    Prijmeni='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 40) & "', " & _
                                    "    TitulZaJmenem='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 15) & "', " & _
                                    "    Pridomek='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 15) & "', " & _
                                    "    Fyzicka_Pomlcka='', " & _
                                    "    TypKontaktu=0, " & _
                                    "    Eshop_IDStredisko=" & CentreID & ", " & _
                                    "   Eshop_IDSklad=" & Company.Warehouse.IDHlavniSkladStrediska(CentreID) & ", " & _
                                    "   Ulice=" & SQL.AddParameter("Ulice", SqlDbType.NVarChar, LimitLength(InvoicingInfo.Address.Street, 100)) & ", " & _
                                    "    Mesto=" & SQL.AddParameter("Mesto", SqlDbType.NVarChar, LimitLength(InvoicingInfo.Address.City, 80)) & ", " & _
                                    "    PSC=" & SQL.AddParameter("PSC", SqlDbType.NVarChar, LimitLength(InvoicingInfo.Address.ZIPCode, 15)) & ", " & _
                                    "    Kraj=" & SQL.AddParameter("Kraj", SqlDbType.NVarChar, LimitLength(InvoicingInfo.Address.Region, 30)) & ", " & _
                                    "    Okres=" & SQL.AddParameter("Okres", SqlDbType.NVarChar, LimitLength(InvoicingInfo.Address.District, 30)) & ", " & _
                                    "    Stat=" & SQL.AddParameter("Stat", SqlDbType.NVarChar, Ixleza.ERP.Culture.CountryList.GetInfo(InvoicingInfo.Address.State).Country) & ", " & _
                                    "    SpisovaZnackaText='', " & _
                                    "    ICO='', " & _
                                    "    DIC=" & SQL.AddParameter("DIC", SqlDbType.NVarChar, LimitLength(InvoicingInfo.CompanyInformation.Dic, 20)) & ", " & _
                                    "    DIC_2='', " & _
                                    "    PlatceDPH=" & If(InvoicingInfo.CompanyInformation.Dic.Length > 0, 1, 0) & ", " & _
                                    "    JeOdberatel=1, " & _
                                    "    JeDodavatel=0, " & _
                                    "    JeKonkurence=0, " & _
                                    "    Orders_StoreBO=1, " & _
                                    "    JeDodavatel_Zbozi=0, " & _
                                    "    JeDodavatel_IndivObjednavky=0, " & _
                                    "    JeDodavatel_Zkratka='', " & _
                                    "    Poznamka_1='', " & _
                                    "    Poznamka_2='', " & _
                                    "    Price_GlobalPricing=0, " & _
                                    "    Objednavky_Skupina='', " & _
                                    "    ID_Zavedl=-55, " & _
                                    "    ID_Centraly=" & aID & ", " & _
                                    "    ID_Mena=" & CInt(ElvaLia.Culture.Currency.GetCurrencyByISO(CurrencyISO).ID) & ", " & _
                                    "    Je_Provozovna=0 " & _
                                    "WHERE      ID = " & aID
                        SQL.ExecuteNonQuery(3)
                        IDMainContact = aID
                        ' Assigns the caller-supplied default price level to the new head contact.
                        Partners.Partner.PriceLevel(aID) = DefaultSettingsCustomerPayer
                        ' Email list rows are written with type 424 and phone rows with type 421,
                        ' here and in the existing-contact branch. The content is stored trimmed,
                        ' and the Unicode column gets the untrimmed value in FormD.
                        If Email.Length > 0 Then
                            Dim IDContactContact As Integer = Database.Table.AddRow("SYSTEM_Kontakty_SeznamKontaktu")
                            SQL.CommandText = "UPDATE SYSTEM_Kontakty_SeznamKontaktu SET KontaktID=" & aID & ",TypKontaktuID=424,ObsahKontaktu=" & SQL.AddParameter("Email", SqlDbType.NVarChar, Email.Trim) & ", ObsahKontaktu_Unicode=" & SQL.AddParameter("EmailUnicode", SqlDbType.NVarChar, Email.Normalize(NormalizationForm.FormD)) & " WHERE ID=" & IDContactContact
                            SQL.ExecuteNonQuery()
                        End If
                        If Phone.Length > 0 Then
                            Dim IDContactContact As Integer = Database.Table.AddRow("SYSTEM_Kontakty_SeznamKontaktu")
                            SQL.CommandText = "UPDATE SYSTEM_Kontakty_SeznamKontaktu SET KontaktID=" & aID & ",TypKontaktuID=421,ObsahKontaktu=" & SQL.AddParameter("Phone", SqlDbType.NVarChar, Phone.Trim) & ", ObsahKontaktu_Unicode=" & SQL.AddParameter("PhoneUnicode", SqlDbType.NVarChar, Phone.Normalize(NormalizationForm.FormD)) & " WHERE ID=" & IDContactContact
                            SQL.ExecuteNonQuery()
                        End If

                    End Using

                Else
                    ' For an existing contact, its stored stock and centre replace the values
                    ' chosen at the start, but only when they are positive.
                    If result.StockID > 0 Then
                        rtn.StockID = result.StockID
                    End If
                    If result.CentreID > 0 Then
                        rtn.CentreID = result.CentreID
                    End If
                    IDMainContact = result.IDFound
                    Using SQL As New SQLCommand
                        ' Only the email or phone missing from the contact's list is added.
                        ' Importing again for the same customer therefore does not duplicate rows
                        ' that SearchForInvoiceContact already found.
                        If result.EmailFound = False And Email.Length > 0 Then
                            Dim IDContactContact As Integer = Database.Table.AddRow("SYSTEM_Kontakty_SeznamKontaktu")
                            SQL.CommandText = "UPDATE SYSTEM_Kontakty_SeznamKontaktu SET KontaktID=" & result.IDFound & ",TypKontaktuID=424,ObsahKontaktu=" & SQL.AddParameter("Email", SqlDbType.NVarChar, Email.Trim) & ", ObsahKontaktu_Unicode=" & SQL.AddParameter("EmailUnicode", SqlDbType.NVarChar, Email.Normalize(NormalizationForm.FormD)) & " WHERE ID=" & IDContactContact
                            SQL.ExecuteNonQuery()
                        End If
                        If result.PhoneFound = False And Phone.Length > 0 Then
                            Dim IDContactContact As Integer = Database.Table.AddRow("SYSTEM_Kontakty_SeznamKontaktu")
                            SQL.CommandText = "UPDATE SYSTEM_Kontakty_SeznamKontaktu SET KontaktID=" & result.IDFound & ",TypKontaktuID=421,ObsahKontaktu=" & SQL.AddParameter("Phone", SqlDbType.NVarChar, Phone.Trim) & ", ObsahKontaktu_Unicode=" & SQL.AddParameter("PhoneUnicode", SqlDbType.NVarChar, Phone.Normalize(NormalizationForm.FormD)) & " WHERE ID=" & IDContactContact
                            SQL.ExecuteNonQuery()
                        End If
                    End Using
                End If
                'Kontrola provozovny
                Dim AddressSameForInovice As Boolean = False

                ' Delivery counts as the invoicing address only when name, street, city and ZIP
                ' are all equal. The country is not compared. For example, the same street with a
                ' different ZIP leads to a separate branch contact.
                If InvoicingInfo.GetCustomerName = DeliveryInfo.CompanyName And InvoicingInfo.Address.Street = DeliveryInfo.Address.Street And InvoicingInfo.Address.City = DeliveryInfo.Address.City And InvoicingInfo.Address.ZIPCode = DeliveryInfo.Address.ZIPCode Then
                    AddressSameForInovice = True
                End If
                If AddressSameForInovice = False Then
                    Using SQL As New SQLCommand
                        ' The ZIP is compared after FormD normalisation, with spaces removed and
                        ' upper-cased. The SQL side also strips spaces, so "110 00" and "11000"
                        ' match. The search is made under result.IDFound. When the head contact
                        ' was just created that id is -1, so no existing branch matches and a new
                        ' one is made.
                        Dim TargetZIP = DeliveryInfo.Address.ZIPCode.Normalize(NormalizationForm.FormD).Replace(" ", "").ToUpper
                        Dim TargetStreet = (DeliveryInfo.Address.Street & "").Trim
                        ' Only branch rows (Je_Provozovna = 1) of that head contact are searched,
                        ' excluding the head row itself through ID <> ID_Centraly.
                        SQL.CommandText = "SELECT TOP 1 ID FROM SYSTEM_Kontakty with (nolock) WHERE ID<>ID_Centraly AND ID_Centraly=" & result.IDFound & " AND Je_Provozovna=1 AND Ulice LIKE " & SQL.AddParameter("Ulice", SqlDbType.NVarChar, TargetStreet) & " AND REPLACE(PSC,' ','') LIKE " & SQL.AddParameter("PSC", SqlDbType.NVarChar, TargetZIP) & " "
                        IDBranchContact = SQL.ScalarInt32(-1)
                        ' No branch exists at this delivery address, so a new branch row is
                        ' created. The street and postcode parameter names differ from those
                        ' already added on this command.
                        If IDBranchContact <= 0 Then
                            Dim aID As Integer = Database.Table.AddRow("SYSTEM_Kontakty")
                            ' A branch row has Je_Provozovna = 1 and ID_Centraly pointing at the
                            ' head contact. It takes the delivery company name and address, has an
                            ' empty DIC with PlatceDPH 0, and leaves Eshop_IDSklad untouched.
                            SQL.CommandText = "UPDATE     SYSTEM_Kontakty SET    " & _
                                    "    ZaraditJako=" & SQL.AddParameter("ZaraditJako", SqlDbType.NVarChar, LimitLength(If(UserLogin.Length > 0, UserLogin, InvoicingInfo.GetCustomerName), 30)) & ", " & _
                                    "    NazevFirmy=" & SQL.AddParameter("NazevFirmy", SqlDbType.NVarChar, LimitLength(DeliveryInfo.CompanyName, 250)) & ", " & _
                                    "    TitulPredJmenem='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 15) & "', " & _
                                    "    KrestniJmeno='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 40) & "', " & _
                                    "    Prijmeni='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 40) & "', " & _
                                    "    TitulZaJmenem='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 15) & "', " & _
                                    "    Pridomek='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString("", 15) & "', " & _
                                    "    Fyzicka_Pomlcka='', " & _
                                    "    TypKontaktu=0, " & _
                                    "    Eshop_IDStredisko=" & CentreID & ", " & _
                                    "    Ulice=" & SQL.AddParameter("UliceProvozovny", SqlDbType.NVarChar, LimitLength(DeliveryInfo.Address.Street, 100)) & ", " & _
                                    "    Mesto=" & SQL.AddParameter("Mesto", SqlDbType.NVarChar, LimitLength(DeliveryInfo.Address.City, 80)) & ", " & _
                                    "    PSC=" & SQL.AddParameter("PSCProvozovny", SqlDbType.NVarChar, LimitLength(DeliveryInfo.Address.ZIPCode, 15)) & ", " & _
                                    "    Kraj=" & SQL.AddParameter("Kraj", SqlDbType.NVarChar, LimitLength(DeliveryInfo.Address.Region, 30)) & ", " & _
                                    "    Okres=" & SQL.AddParameter("Okres", SqlDbType.NVarChar, LimitLength(DeliveryInfo.Address.District, 30)) & ", " & _
                                    "    Stat=" & SQL.AddParameter("Stat", SqlDbType.NVarChar, Ixleza.ERP.Culture.CountryList.GetInfo(DeliveryInfo.Address.State).Country) & ", " & _
                                    "    SpisovaZnackaText='', " & _
                                    "    ICO='', " & _
                                    "    DIC='', " & _
                                    "    DIC_2='', " & _
                                    "    PlatceDPH=0, " & _
                                    "    JeOdberatel=1, " & _
                                    "    JeDodavatel=0, " & _
                                    "    JeKonkurence=0, " & _
                                    "    Orders_StoreBO=1, " & _
                                    "    JeDodavatel_Zbozi=0, " & _
                                    "    JeDodavatel_IndivObjednavky=0, " & _
                                    "    JeDodavatel_Zkratka='', " & _
                                    "    Poznamka_1='', " & _
                                    "    Poznamka_2='', " & _
                                    "    Price_GlobalPricing=0, " & _
                                    "    Objednavky_Skupina='', " & _
                                    "    ID_Zavedl=-55, " & _
                                    "    ID_Centraly=" & IDMainContact & ", " & _
                                    "    ID_Mena=" & CInt(ElvaLia.Culture.Currency.GetCurrencyByISO(CurrencyISO).ID) & ", " & _
                                    "    Je_Provozovna=1 " & _
                                    "WHERE      ID = " & aID
                            SQL.ExecuteNonQuery(3)
                            IDBranchContact = aID
                        End If
                    End Using
                Else
                    ' With identical addresses, the head contact also serves as the delivery
                    ' branch.
                    IDBranchContact = IDMainContact
                End If
                ' The delivery point details are appended to the admin comment on a new line,
                ' separated by "; ". The id is left out when the name already contains it, e.g. id
                ' "PL123" with name "Paczkomat PL123". An empty id is always contained, so in that
                ' case the note starts with the name.
                Dim BLAdminComment As String = AdminComment
                If (DeliveryPointInfo.DeliveryPointID & DeliveryPointInfo.DeliveryPointName).Length > 0 Then
                    If BLAdminComment.Length > 0 Then BLAdminComment &= vbNewLine
                    If DeliveryPointInfo.DeliveryPointName.Contains(DeliveryPointInfo.DeliveryPointID) = True Then
                        BLAdminComment &= DeliveryPointInfo.DeliveryPointName & "; " & DeliveryPointInfo.DeliveryPointAddress & "; " & DeliveryPointInfo.DeliveryPointCity & "; " & DeliveryPointInfo.DeliveryPointZIPCode
                    Else
                        BLAdminComment &= DeliveryPointInfo.DeliveryPointID & "; " & DeliveryPointInfo.DeliveryPointName & "; " & DeliveryPointInfo.DeliveryPointAddress & "; " & DeliveryPointInfo.DeliveryPointCity & "; " & DeliveryPointInfo.DeliveryPointZIPCode
                    End If

                End If
                ' OK needs both contacts, a transport and at least one product. Failing any of
                ' them gives WRONG_REQUEST_DATA without a StatusText.
                If IDBranchContact > 0 And IDMainContact > 0 And IDDoprava > 0 And Products.Count > 0 Then
                    If DeliveryPriceBrutto > 0 Then
                        ' Delivery VAT uses the first product's tax rate as the share of VAT in a
                        ' gross price. For 121 gross at 21 %, the share is 21/121, so VAT is 21
                        ' and net is 100. A non-positive gross price leaves DeliveryPriceNetto at
                        ' 0.
                        Dim BasePrice = Products(0).TaxRate
                        Dim PercentOfTaxInPrice = (BasePrice / (100 + BasePrice))
                        Dim VATValue As Double = PercentOfTaxInPrice * DeliveryPriceBrutto
                        rtn.DeliveryPriceNetto = DeliveryPriceBrutto - VATValue
                    End If

                    rtn.MainID = IDMainContact
                    rtn.BranchID = IDBranchContact
                    rtn.TransportID = IDDoprava
                    rtn.TransportGroupID = IDDopravaSkupina
                    rtn.TransportServiceID = SoubeziciSluzba
                    rtn.OrderNote = BLAdminComment
                    rtn.Status = OrderPreparationStatus.OK
                Else

                    rtn.Status = OrderPreparationStatus.WRONG_REQUEST_DATA
                End If

                Return rtn
            Catch ex As Exception
                ' The full exception text, stack included, is returned in StatusText.
                rtn.Status = OrderPreparationStatus.SYSERR
                rtn.StatusText = ex.ToString
                Return rtn
            End Try
        End Function
        ''' <summary>
        ''' Answers one marketplace-style HTTP request. It holds the request parameters, the e-shop
        ''' branch whose BaseLinker settings apply, and a log folder. ProcessRequest is the entry
        ''' point. The description template fields below are filled during a product export.
        ''' </summary>
        Public Class WebController
            Private iLogPath As String = ""
            Private iDebugLogging As Boolean = False
            Private iRequest As Dictionary(Of String, String) = Nothing
            Private iEshopBranchID As Integer
            Public Sub New(LogPath As String, Req As Dictionary(Of String, String), EshopBranchID As Integer)
                ' The log path is trimmed and given a trailing "/". The debug logging switch is
                ' read once, when the controller is constructed.
                iLogPath = (LogPath & "").Trim
                If iLogPath.EndsWith("/") = False Then
                    iLogPath &= "/"
                End If
                iRequest = Req
                iEshopBranchID = EshopBranchID
                iDebugLogging = Configuration(Of Config.Global.BaseLinker).O(iEshopBranchID).BaselinkerMarketplaceLogging
            End Sub
            ''' <summary>
            ''' Internal record of the action that was dispatched. ProcessRequest uses it after the
            ''' checks to choose how to serialize the response.
            ''' </summary>
            Private Enum E_Action
                _NA = -1
                Shop_FileVersion = 1
                Shop_SupportedMethods = 2
                Shop_ProductsCategories = 3
                Shop_ProductsList = 4
            End Enum
            ''' <summary>
            ''' E_InitStatus: outcome of request validation and processing. Every value other than
            ''' OK turns into a JSON error object in ProcessRequest.
            ''' </summary>
            Public Enum E_InitStatus
                _NA = -1
                OK = 1
                SYSERR = 2
                BLPASSERR = 3
                NOACTION = 4
                CONFIGERR = 5
            End Enum
            ''' <summary>
            ''' Checks run in order: "bl_pass" present and non-empty, equal to the configured
            ''' marketplace password, "action" present, and action known. Exit Try jumps straight to
            ''' Finally, which serializes either the error object for the status or the action's
            ''' dictionary. The result is always the JSON text built in Finally.
            ''' </summary>
            Public Function ProcessRequest() As String
                Dim rtn As String = ""
                Dim InitStatus As E_InitStatus = E_InitStatus._NA
                Dim ExceptionMessage As String = ""
                Dim IxlezaAction As E_Action = E_Action._NA
                Dim partnerResposeObject As New Dictionary(Of String, Object)
                Try
                    Dim BLPass As String = ""
                    If iRequest.ContainsKey("bl_pass") Then
                        BLPass = iRequest("bl_pass")
                    End If
                    ' A missing key and an empty value are both treated as a wrong password.
                    If String.IsNullOrEmpty(BLPass) Then
                        InitStatus = E_InitStatus.BLPASSERR
                        Exit Try
                    End If
                    If BLPass <> Config.Configuration(Of Config.Global.BaseLinker).O(iEshopBranchID).BaselinkerMarketplacePass Then
                        InitStatus = E_InitStatus.BLPASSERR
                        Exit Try
                    End If
                    If Not iRequest.ContainsKey("action") Then
                        InitStatus = E_InitStatus.NOACTION
                        Exit Try
                    End If
                    ' Action names are trimmed but compared case-sensitively, so "productslist" is
                    ' reported as unsupported.
                    Select Case (iRequest("action") & "").Trim
                        'Marketplace API action method (also called from Baselinker system)
                        Case "ProductsCategories"

                            ' ProductsCategories answers with an empty dictionary, serialized as
                            ' "{}".
                            IxlezaAction = E_Action.Shop_ProductsCategories
                            InitStatus = E_InitStatus.OK

                            partnerResposeObject.Clear()
                        Case "ProductsList"
                            IxlezaAction = E_Action.Shop_ProductsList
                            ' GetProducts sets InitStatus itself through ByRef, to OK, CONFIGERR
                            ' or SYSERR.
                            partnerResposeObject = GetProducts(InitStatus)
                        Case "SupportedMethods"
                            IxlezaAction = E_Action.Shop_SupportedMethods
                            ' The supported action names are sent as keys with empty values.
                            partnerResposeObject.Add("SupportedMethods", "")
                            partnerResposeObject.Add("FileVersion", "")
                            partnerResposeObject.Add("ProductsList", "")
                            partnerResposeObject.Add("ProductsCategories", "")

                            InitStatus = E_InitStatus.OK
                        Case "FileVersion"
                            IxlezaAction = E_Action.Shop_FileVersion
                            ' "standard" is an integer and the other two are strings, so the JSON
                            ' keeps those types.
                            partnerResposeObject.Add("platform", "Ixleza.Eshop")
                            partnerResposeObject.Add("version", "9")
                            partnerResposeObject.Add("standard", 4)
                            InitStatus = E_InitStatus.OK
                        Case Else
                            ' An unknown action is reported the same way as a missing one, as
                            ' unsupported_action.
                            InitStatus = E_InitStatus.NOACTION
                    End Select
                Catch ex As Exception
                    DebugLog("ERR", ex.ToString)
                    InitStatus = E_InitStatus.SYSERR
                    ExceptionMessage = ex.ToString
                Finally
                    ' Any non-OK status discards partial data, so the caller gets only the error
                    ' fields. For a wrong password the JSON is
                    ' {"error":"true","error_code":"no_password","error_text":"Password incorrect
                    ' or empty!!"}.
                    If InitStatus <> E_InitStatus.OK Then

                        partnerResposeObject.Clear()

                        Select Case InitStatus

                            Case E_InitStatus.SYSERR
                                partnerResposeObject.Add("error", "true")
                                partnerResposeObject.Add("error_code", "system_error")
                                partnerResposeObject.Add("error_text", ExceptionMessage)
                            Case E_InitStatus.BLPASSERR
                                partnerResposeObject.Add("error", "true")
                                partnerResposeObject.Add("error_code", "no_password")
                                partnerResposeObject.Add("error_text", "Password incorrect or empty!!")
                            Case E_InitStatus.NOACTION
                                partnerResposeObject.Add("error", "true")
                                partnerResposeObject.Add("error_code", "unsupported_action")
                                partnerResposeObject.Add("error_text", "Unsupported action!!")
                            Case E_InitStatus.CONFIGERR
                                partnerResposeObject.Add("error", "true")
                                partnerResposeObject.Add("error_code", "config_mission")
                                partnerResposeObject.Add("error_text", "Connector configuration missing!!")
                        End Select

                        'Serialization of response to JSON
                        Dim serializerSettings As New JsonSerializerSettings()
                        ' A Dictionary(Of String, Object) is serialized as a JSON object whose
                        ' property names are the dictionary keys.
                        Dim jsonValue As String = JsonConvert.SerializeObject(partnerResposeObject, serializerSettings)
                        DebugLog("response", jsonValue)


                        rtn = jsonValue
                    Else

                        Select Case IxlezaAction

                            ' The product list response is serialized but not written to the debug
                            ' log, unlike the other responses.
                            Case E_Action.Shop_ProductsList

                                'Serialization of response to JSON
                                Dim serializerSettings As New JsonSerializerSettings()
                                Dim jsonValue As String = JsonConvert.SerializeObject(partnerResposeObject, serializerSettings)
                                rtn = jsonValue
                            Case E_Action.Shop_SupportedMethods, E_Action.Shop_FileVersion, E_Action.Shop_ProductsCategories


                                'Serialization of response to JSON
                                Dim serializerSettings As New JsonSerializerSettings()

                                Dim jsonValue As String = JsonConvert.SerializeObject(partnerResposeObject, serializerSettings)

                                rtn = jsonValue
                                DebugLog("response", jsonValue)
                            Case Else
                                partnerResposeObject.Clear()
                                partnerResposeObject.Add("error", "true")
                                partnerResposeObject.Add("error_code", "unsupported_action")
                                partnerResposeObject.Add("error_text", "Unsupported action!!")

                                Dim serializerSettings As New JsonSerializerSettings()
                                Dim jsonValue As String = JsonConvert.SerializeObject(partnerResposeObject, serializerSettings)
                                rtn = jsonValue
                                DebugLog("response", jsonValue)
                        End Select
                    End If
                End Try
                Return rtn
            End Function
            ''' <summary>
            ''' Appends one line of the form "&lt;timestamp&gt; &lt;type&gt;: &lt;text&gt;" to
            ''' baselinker.txt under the log path, only when debug logging is on. Any I/O error is
            ''' swallowed, so logging never changes a response.
            ''' </summary>
            Private Sub DebugLog(Typ As String, Text As String)
                Try
                    If iDebugLogging = False Then Exit Sub
                    Dim tW As StreamWriter = System.IO.File.AppendText(iLogPath & "/baselinker.txt")
                    tW.WriteLine(Date.Now.ToString & " " & Typ & ": " & Text)
                    tW.Close()
                Catch ex As Exception
                End Try
            End Sub

            ''' <summary>
            ''' Checks the configuration chain before exporting. The feed e-shop id and feed type id
            ''' must be positive and present in their configuration lists, group configuration 1
            ''' must exist, and the export type must be BaseLinker. Any gap gives CONFIGERR and an
            ''' empty dictionary. It then normalises the e-shop URL and separator and delegates to
            ''' ExportProducts.
            ''' </summary>
            Private Function GetProducts(ByRef Status As E_InitStatus) As Dictionary(Of String, Object)
                Try
                    Dim rtn As New Dictionary(Of String, Object)

                    Dim XMLFeedEshopID As Integer = Config.Configuration(Of Config.Global.BaseLinker).O(iEshopBranchID).BaselinkerMarketplaceXMLFeedEshopID
                    Dim XMLFeedTypeID As Integer = Config.Configuration(Of Config.Global.BaseLinker).O(iEshopBranchID).BaselinkerMarketplaceXMLFeedTypeID
                    ' Both ids come from this branch's BaseLinker configuration, and a
                    ' non-positive value means the feed is not set up.
                    If XMLFeedEshopID <= 0 Or XMLFeedTypeID <= 0 Then
                        Status = E_InitStatus.CONFIGERR
                        Return rtn
                    End If

                    Dim EshopConfiguration As Ecommerce.XMLFeed.EshopConfiguration = Nothing
                    Dim EshopsConfig = Ecommerce.XMLFeed.EshopConfigurations.List
                    If EshopsConfig.ContainsKey(XMLFeedEshopID) Then
                        EshopConfiguration = EshopsConfig(XMLFeedEshopID)
                    Else
                        Status = E_InitStatus.CONFIGERR
                        Return rtn
                    End If
                    Dim ExportTypeConfig = Ecommerce.XMLFeed.ExportTypeConfigurations.List
                    Dim ExportTypeConfiguration As Ecommerce.XMLFeed.ExportTypeConfiguration = Nothing
                    If ExportTypeConfig.ContainsKey(XMLFeedTypeID) Then
                        ExportTypeConfiguration = ExportTypeConfig(XMLFeedTypeID)
                    Else
                        Status = E_InitStatus.CONFIGERR
                        Return rtn
                    End If
                    'Načtení filtrovací skupiny
                    Dim ExportTypeGroupID As Integer = 1
                    Dim GroupsConfig = Ecommerce.XMLFeed.GroupsTypeConfigurations.list
                    ' Only group configuration 1 is consulted. Its BaseLinkerMagazyn value becomes
                    ' the catalog group that ExportProducts receives as TypIsInXmlFeed.
                    If GroupsConfig.ContainsKey(1) Then

                        Dim GroupsTypeConfig = GroupsConfig(1)
                        Select Case ExportTypeConfiguration.ExportType
                            Case Ecommerce.XMLFeed.XmlFeedType.BaseLinker
                                ExportTypeGroupID = CInt(GroupsTypeConfig.BaseLinkerMagazyn)
                            Case Else
                                Status = E_InitStatus.CONFIGERR
                                Return rtn
                        End Select
                    Else
                        Status = E_InitStatus.CONFIGERR
                        Return rtn
                    End If

                    If EshopConfiguration.EshopURL.StartsWith("http") = False Then
                        If EshopConfiguration.SecuredConnection Then
                            EshopConfiguration.EshopURL = "https://" & EshopConfiguration.EshopURL
                        Else
                            EshopConfiguration.EshopURL = "http://" & EshopConfiguration.EshopURL
                        End If

                    End If
                    ' One trailing slash is dropped, so paths appended later start with their own
                    ' "/".
                    If EshopConfiguration.EshopURL.EndsWith("/") Then
                        EshopConfiguration.EshopURL = EshopConfiguration.EshopURL.Substring(0, EshopConfiguration.EshopURL.Length - 1)
                    End If
                    ' An empty separator defaults to " / ".
                    If String.IsNullOrEmpty(ExportTypeConfiguration.ReplacesSeparator) Then
                        ExportTypeConfiguration.ReplacesSeparator = " / "
                    End If
                    ' A non-OK status from ExportProducts replaces any partial result with an
                    ' empty dictionary.
                    rtn = ExportProducts(EshopConfiguration, ExportTypeConfiguration, "", ExportTypeGroupID, Status)
                    If Status = E_InitStatus.OK Then
                        Return rtn
                    Else
                        Return New Dictionary(Of String, Object)
                    End If

                Catch ex As Exception
                    DebugLog("ERR", ex.ToString)
                    Status = E_InitStatus.SYSERR
                    Return New Dictionary(Of String, Object)
                End Try
            End Function
            Private Function ExportProducts(ByRef EshopConfiguration As Ecommerce.XMLFeed.EshopConfiguration, ByRef ExportTypeConfiguration As Ecommerce.XMLFeed.ExportTypeConfiguration, LocalPathForExport As String, TypIsInXmlFeed As Integer, ByRef Status As E_InitStatus) As Dictionary(Of String, Object)
                Try

                    Dim ProductCurrencyID As Integer = CInt(Partners.Partner.IDCurrency(-1))
                    Dim ProductCurrencyCode As String = Culture.Currency.Info(CType(ProductCurrencyID, Currencies)).Zkratka
                    Dim CurrencyRate As Decimal = 1
                    Dim products = New Dictionary(Of String, Object)


                    Dim Characters = Ecommerce.Utils.GetCharacterMapForLanguage()

                    'Šablona popisků 
                    TemplateProductDescription = PrepareTemplateDescription(EshopConfiguration, ExportTypeConfiguration)


                    Dim FilterPriceFrom As Decimal = 0
                    Dim FilterPriveTo As Decimal = 0
                    Dim FilterQtyFrom As Decimal = 0
                    Dim FilterQtyto As Decimal = 0

                    ' Sort defaults to ID ascending. The value is upper-cased, ending in DESC
                    ' selects descending, and the remaining word picks a column alias of the main
                    ' query. For example, "quantity desc" becomes QUANTITY_TOTAL DESC when stocks
                    ' are merged. Unknown words fall back to ID, so only these aliases reach ORDER
                    ' BY.
                    Dim Sort As String = "ID"
                    Dim SortType As String = "ASC"
                    If iRequest.ContainsKey("filter_sort") Then
                        Dim BaseFilterSort As String = (iRequest("filter_sort") & "").Trim.ToUpper
                        If BaseFilterSort.EndsWith("DESC") Then
                            SortType = "DESC"
                        Else
                            SortType = "ASC"
                        End If
                        ' The ASC and DESC words are removed before the match, so "NAME ASC" and
                        ' "NAME" both sort by PRODUCTNAME.
                        BaseFilterSort = (BaseFilterSort.Replace("ASC", "").Trim.Replace("DESC", "") & "").Trim
                        Select Case BaseFilterSort
                            Case "ID"
                                Sort = "ID"
                            Case "NAME"
                                Sort = "PRODUCTNAME"
                            Case "QUANTITY"
                                If ExportTypeConfiguration.MergeStocks Then
                                    Sort = "QUANTITY_TOTAL"
                                Else
                                    Sort = "QUANTITY"
                                End If
                            Case "PRICE"
                                Sort = "MOC"
                            Case Else
                                Sort = "ID"
                        End Select
                    End If
                    ' filter_limit caps the rows the main query returns. filter_limit_package is
                    ' the page size used when the total exceeds it.
                    Dim filter_limit As Integer = 30000
                    Dim filter_limit_package As Integer = 10000
                    If iRequest.ContainsKey("filter_limit") Then
                        filter_limit = (iRequest("filter_limit") & "").ToInt32(30000)
                    End If

                    ' -1 means no availability filter. A value that is present but not numeric
                    ' becomes 0, which keeps only products with zero stock.
                    Dim filter_available As Integer = -1
                    If iRequest.ContainsKey("filter_available") Then
                        ' 1 keeps products in stock and 0 keeps products with zero stock. Any
                        ' other value adds no condition.
                        filter_available = (iRequest("filter_available") & "").Trim.ToInt32(0)
                    End If
                    Dim filter_name As String = ""
                    If iRequest.ContainsKey("filter_name") Then
                        filter_name = (iRequest("filter_name") & "").Trim
                    End If
                    Dim filter_sku As String = ""
                    If iRequest.ContainsKey("filter_sku") Then
                        filter_sku = (iRequest("filter_sku") & "").Trim
                    End If
                    ' An absent filter_id stays -1 and a non-numeric one becomes 0. Only a
                    ' positive id restricts the query.
                    Dim filter_id As Integer = -1
                    If iRequest.ContainsKey("filter_id") Then
                        filter_id = (iRequest("filter_id") & "").Trim.ToInt32(0)
                    End If
                    Dim filter_ean As String = ""
                    If iRequest.ContainsKey("filter_ean") Then
                        filter_ean = (iRequest("filter_ean") & "").Trim
                    End If
                    Dim filter_price_from As Decimal = 0
                    If iRequest.ContainsKey("filter_price_from") Then
                        Try
                            ' Price and quantity bounds are parsed as Double with a fallback of 0,
                            ' then converted to Decimal. A bound of 0 or less is ignored below.
                            filter_price_from = CType((iRequest("filter_price_from") & "").Trim.ToDouble(0), Decimal)
                        Catch ex As Exception
                            filter_price_from = 0
                        End Try

                    End If
                    Dim filter_price_to As Decimal = 0
                    If iRequest.ContainsKey("filter_price_to") Then
                        Try
                            filter_price_to = CType((iRequest("filter_price_to") & "").Trim.ToDouble(0), Decimal)
                        Catch ex As Exception
                            filter_price_to = 0
                        End Try

                    End If
                    Dim filter_quantity_from As Decimal = 0
                    If iRequest.ContainsKey("filter_quantity_from") Then
                        Try
                            filter_quantity_from = CType((iRequest("filter_quantity_from") & "").Trim.ToDouble(0), Decimal)
                        Catch ex As Exception
                            filter_quantity_from = 0
                        End Try

                    End If
                    Dim filter_quantity_to As Decimal = 0
                    If iRequest.ContainsKey("filter_quantity_to") Then
                        Try
                            filter_quantity_to = CType((iRequest("filter_quantity_to") & "").Trim.ToDouble(0), Decimal)
                        Catch ex As Exception
                            filter_quantity_to = 0
                        End Try

                    End If
                    ' Pages count from 1, and a non-positive page becomes 1. A page beyond the
                    ' computed page count is reset to 1 later.
                    Dim page As Integer = 1
                    If iRequest.ContainsKey("page") Then
                        Try
                            page = (iRequest("page").Trim & "").ToInt32(1)
                            If page <= 0 Then
                                page = 1
                            End If
                        Catch ex As Exception
                            filter_quantity_to = 0
                        End Try
                    End If

                    ' Requested limits above 30000 are capped at 30000. Zero or negative values
                    ' fall back to the default of 30000.
                    If filter_limit <= 0 Then filter_limit = 30000
                    If filter_limit > 30000 Then filter_limit = 30000

                    'Export produktů:
                    Dim SQLHeader As String = ""
                    Dim SQLMain As String = ""

                    ' Fixed values for the header's variables: customer -2, exchange rate 1 and
                    ' the system currency.
                    SQLHeader &= "  Declare @IDCustomer int = -2 " & vbNewLine
                    SQLHeader &= "  Declare @ExRate Decimal(18, 4) = 1 " & vbNewLine
                    SQLHeader &= "  Declare @IDCurrency int = " & CInt(Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency) & vbNewLine
                    ' The header is prepended to both the count and the data query, so each run
                    ' fills @IDs with the same candidates: level-1 products of type 1.
                    SQLHeader &= "  Declare @IDs dbo.IDsList
                             INSERT INTO @IDs 
                             SELECT		SKLAD_Produkty.ID   
                             FROM		SKLAD_Produkty with (nolock)  
			                 LEFT JOIN 
			                 SKLAD_CIS_Nazvy with (nolock) ON SKLAD_CIS_Nazvy.ID=SKLAD_Produkty.ID_Nazev "

                    ' A catalog group above 1 selects products through membership in that external
                    ' catalog group, where ExtGroup.ID Is Not null makes the LEFT JOIN act as a
                    ' filter. Group 1 or lower selects by the IsInXmlFeed flag instead.
                    If TypIsInXmlFeed > 1 Then
                        SQLHeader &= "  Left Join SKLAD_Produkty_ExtCatalogs_Groups ExtGroup with (nolock) ON ExtGroup.ID_Group=" & TypIsInXmlFeed & " And ExtGroup.ID_Skupina=SKLAD_Produkty.ID  
                             WHERE SKLAD_Produkty.ID_Level = 1 And ExtGroup.ID Is Not null And SKLAD_Produkty.ID_Typ = 1 " & vbNewLine
                    Else
                        SQLHeader &= "  WHERE SKLAD_Produkty.ID_Level = 1 AND SKLAD_Produkty.IsInXmlFeed=1 And SKLAD_Produkty.ID_Typ = 1 " & vbNewLine
                    End If
                    ' TOP filter_limit applies inside the main query, so at most that many rows
                    ' are counted and paged. DISTINCT collapses the duplicate rows the EAN join
                    ' produces for products with several barcodes. The price comes from level 0
                    ' with no area. Own stock is FIFO minus reserved quantity summed over child
                    ' products, and supplier stock is summed separately. The barcode is the
                    ' product's own code, or its first non-archived EAN.
                    SQLMain &= "    SELECT 
                        DISTINCT TOP " & filter_limit & " IDs.ID,
                        SKLAD_Produkty_Ceny.Cena_Prodejni as MOC,
                        isnull(VATRateVirtualTable.Value, 0) As VAT,
                        SKUPINY.Kod_Zbozi as KODZBOZI,
                        NAZVY.Nazev As PRODUCTNAME,
                        SKUPINY.Nazev_2 as PRODUCTNAME2,
                        SKUPINY.Eshop_Popis As POPIS,                        
                        isNull(SKUPINY.TecDoc_Kod,'') as TecDoc_Code,
                        SKUPINY.TecDoc_Kod_Pair As TecDoc_Code_Pair,
                        SKUPINY.TecDoc_BrandID,
                        SKUPINY.TecDoc_BrandName,
                        isnull(SKUPINY.DINFO_Vaha, 0) As Weight,
                        isnull(SKUPINY.Kod_OE, '') AS Kod_OE,
                        isNull(SKLAD_Produkty_Obrazky.HasImg, 0) As HasImg,
                        isNull(SKLAD_Produkty_Obrazky_URL.HasImgURL, 0) As HasImgURL,
                        (SELECT TOP 1 Img.Obrazek_URL FROM SKLAD_Produkty_Obrazky Img with (nolock) WHERE Img.ID_Produkt=IDs.ID AND LEN(Img.Obrazek_URL) > 0 ORDER BY Img.SortIndex, Img.ID) As ImgURL,
                        isNull(SKLADEM.MJ_Skladem, 0) As QUANTITY,
                        isNull(SklademDodavatele.MJ_Skladem, 0) As QUANTITY_SUPP,
                        isNull(SKLADEM.MJ_Skladem, 0)+isNull(SklademDodavatele.MJ_Skladem,0) As QUANTITY_TOTAL,
                        Case WHEN LEN(isNull(SKUPINY.CarovyKod,''))=0 THEN (SELECT TOP 1 BarCode FROM SKLAD_Produkty_EAN with (nolock) WHERE SKLAD_Produkty_EAN.ID_Skupina=IDs.ID and Archived=0 order by id ASC) ELSE SKUPINY.CarovyKod END BarCode
                        FROM(SELECT ID FROM @IDs) IDs
                        Left Join SKLAD_Produkty SKUPINY with (nolock) ON SKUPINY.ID=IDs.ID  
                        Left Join   SKLAD_Produkty_Ceny with (nolock) ON SKLAD_Produkty_Ceny.ID_Produkt=IDs.ID And SKLAD_Produkty_Ceny.ID_Hladina=0 And isnull(SKLAD_Produkty_Ceny.ID_Area,-1)=-1 
                        Left Join SKLAD_CIS_Nazvy NAZVY with (nolock) ON NAZVY.ID = SKUPINY.ID_Nazev
                        Left Join(" & Accounting.SQLVat.VATRateVirtualTable() & ") VATRateVirtualTable ON VATRateVirtualTable.ID = SKUPINY.ID_SazbaDPH
                        Left Join SKLAD_Produkty_EAN with (nolock) ON SKLAD_Produkty_EAN.ID_Skupina = IDs.ID
                        Left Join(   SELECT      ID_Produkt,
                                    SUM(CASE WHEN LEN(Obrazek_Nazev) > 0 Then 1 Else 0 End) AS HasImg 
                                    From SKLAD_Produkty_Obrazky          with (nolock) 
                                    Group By ID_Produkt 
                                    ) SKLAD_Produkty_Obrazky ON SKLAD_Produkty_Obrazky.ID_Produkt = IDs.ID
                        Left Join(   SELECT      ID_Produkt,
                                    SUM(CASE WHEN LEN(Obrazek_URL) > 0 Then 1 Else 0 End) AS HasImgURL 
                                    From SKLAD_Produkty_Obrazky with (nolock) 
                                    Group By ID_Produkt 
                                    ) SKLAD_Produkty_Obrazky_URL ON SKLAD_Produkty_Obrazky_URL.ID_Produkt = IDs.ID
                        Left Join(   SELECT      SUM(isnull(MJ_Skladem, 0)) AS MJ_Skladem, ID_Skupina 
                                    From SYSTEM_Kontakty_Dodavatele_StavSkladu with (nolock) 
                                    Group By ID_Skupina) SklademDodavatele ON SklademDodavatele.ID_Skupina = IDs.ID 
                        Left Join(Select SKLAD_Produkty.ID_Parent,
                                    SUM(SKLAD_Karty.MJ_FIFO) - SUM(SKLAD_Karty.MJ_Rezervace) As MJ_Skladem 
                                    From SKLAD_Produkty      With (nolock) 
                                    Join SKLAD_Karty         With (nolock) On SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID 
                                    Group By SKLAD_Produkty.ID_Parent ) SKLADEM On SKLADEM.ID_Parent = IDs.ID 
"
                    ' Filter conditions are collected separately and start with WHERE for the
                    ' first one and AND for each later one. They reference aliases of the main
                    ' query such as SKLADEM, NAZVY and SKUPINY.
                    Dim SQLMainFilter As String = ""
                    Select Case filter_available
                        Case Is < 0
                        Case 1
                            'MUSÍ BÝT SKLADEM>1, proto je &Zásoby=1
                            If ExportTypeConfiguration.MergeStocks Then
                                ' Both stock figures come from LEFT JOINs. A side with no row
                                ' counts as 0 in the sum.
                                SQLMainFilter &= " Where isnull(SklademDodavatele.MJ_Skladem,0) + isnull(SKLADEM.MJ_Skladem,0) > 0 "
                            Else
                                SQLMainFilter &= " WHERE SKLADEM.MJ_Skladem>0 "
                            End If
                        Case 0
                            If ExportTypeConfiguration.MergeStocks Then
                                SQLMainFilter &= " WHERE isnull(SklademDodavatele.MJ_Skladem,0)+isnull(SKLADEM.MJ_Skladem,0)= 0 "
                            Else
                                SQLMainFilter &= " WHERE SKLADEM.MJ_Skladem=0 "
                            End If
                    End Select
                    ' The id filter is appended as an integer literal, for example " WHERE
                    ' IDs.ID=123" when it is the first condition.
                    If filter_id > 0 Then
                        If SQLMainFilter.Length <= 0 Then
                            SQLMainFilter &= " WHERE IDs.ID=" & filter_id
                        Else
                            SQLMainFilter &= " And IDs.ID=" & filter_id

                        End If
                    End If

                    If filter_ean.Length > 0 Then
                        If SQLMainFilter.Length <= 0 Then
                            ' The EAN, name and SKU filters are prefix matches. The parameters get
                            ' a trailing "%", so SKU "AB1" matches "AB1%" codes.
                            SQLMainFilter &= " WHERE Barcode Like @FilterEAN"
                        Else
                            SQLMainFilter &= " AND Barcode LIKE @FilterEAN"
                        End If
                    End If
                    If filter_name.Length > 0 Then
                        If SQLMainFilter.Length <= 0 Then
                            SQLMainFilter &= " WHERE NAZVY.Nazev LIKE @FilterName"
                        Else
                            SQLMainFilter &= " AND NAZVY.Nazev LIKE @FilterName"
                        End If
                    End If
                    If filter_sku.Length > 0 Then
                        If SQLMainFilter.Length <= 0 Then
                            SQLMainFilter &= " WHERE SKUPINY.Kod_Zbozi LIKE @FilterSKU"
                        Else
                            SQLMainFilter &= " AND SKUPINY.Kod_Zbozi LIKE @FilterSKU"
                        End If
                    End If
                    If filter_price_from > 0 Then
                        If SQLMainFilter.Length <= 0 Then
                            ' Decimal.ToString may use a comma under the current culture.
                            ' Replacing it with a dot keeps the SQL literal numeric, e.g. 12,5
                            ' becomes 12.5.
                            SQLMainFilter &= " WHERE SKLAD_Produkty_Ceny.Cena_Prodejni>=" & filter_price_from.ToString.Replace(",", ".")
                        Else
                            SQLMainFilter &= " AND SKLAD_Produkty_Ceny.Cena_Prodejni>=" & filter_price_from.ToString.Replace(",", ".")
                        End If
                    End If
                    If filter_price_to > 0 Then
                        If SQLMainFilter.Length <= 0 Then
                            SQLMainFilter &= " WHERE SKLAD_Produkty_Ceny.Cena_Prodejni<=" & filter_price_to.ToString.Replace(",", ".")
                        Else
                            SQLMainFilter &= " AND SKLAD_Produkty_Ceny.Cena_Prodejni<=" & filter_price_to.ToString.Replace(",", ".")
                        End If
                    End If
                    If ExportTypeConfiguration.MergeStocks Then
                        If filter_quantity_from > 0 Then
                            If SQLMainFilter.Length <= 0 Then
                                SQLMainFilter &= " WHERE (SKLADEM.MJ_Skladem+SklademDodavatele.MJ_Skladem)>=" & filter_quantity_from.ToString.Replace(",", ".")
                            Else
                                SQLMainFilter &= " AND (SKLADEM.MJ_Skladem+SklademDodavatele.MJ_Skladem)>=" & filter_quantity_from.ToString.Replace(",", ".")
                            End If
                        End If
                        If filter_quantity_to > 0 Then

                            If SQLMainFilter.Length <= 0 Then
                                SQLMainFilter &= " WHERE (SKLADEM.MJ_Skladem+SklademDodavatele.MJ_Skladem)<=" & filter_quantity_to.ToString.Replace(",", ".")
                            Else
                                SQLMainFilter &= " AND (SKLADEM.MJ_Skladem+SklademDodavatele.MJ_Skladem)<=" & filter_quantity_to.ToString.Replace(",", ".")
                            End If
                        End If
                    Else
                        If filter_quantity_from > 0 Then
                            If SQLMainFilter.Length <= 0 Then
                                SQLMainFilter &= " WHERE SKLADEM.MJ_Skladem>=" & filter_quantity_from.ToString.Replace(",", ".")
                            Else
                                SQLMainFilter &= " AND SKLADEM.MJ_Skladem>=" & filter_quantity_from.ToString.Replace(",", ".")
                            End If
                        End If
                        If filter_quantity_to > 0 Then

                            If SQLMainFilter.Length <= 0 Then
                                SQLMainFilter &= " WHERE SKLADEM.MJ_Skladem<=" & filter_quantity_to.ToString.Replace(",", ".")
                            Else
                                SQLMainFilter &= " AND SKLADEM.MJ_Skladem<=" & filter_quantity_to.ToString.Replace(",", ".")
                            End If
                        End If
                    End If

                    SQLMain &= " " & SQLMainFilter


                    ' exportedProducts counts every row read, including rows later skipped by the
                    ' output checks.
                    Dim exportedProducts As Integer = 0

                    Dim tPages As Integer = 1

                    Using SQL As New Ixleza.ElvaLia.SQLClient.SQLCommand
                        ' The LIKE parameters are added once. The same command runs both the count
                        ' and the data query, so both see them.
                        If filter_ean.Length > 0 Then SQL.AddParameter("@FilterEAN", SqlDbType.NVarChar, filter_ean & "%")
                        If filter_name.Length > 0 Then SQL.AddParameter("@FilterName", SqlDbType.NVarChar, filter_name & "%")
                        If filter_sku.Length > 0 Then SQL.AddParameter("@FilterSKU", SqlDbType.NVarChar, filter_sku & "%")

                        SQL.CommandTimeout = 600 * 10
                        SQL.CommandText = SQLHeader
                        ' The count wraps the filtered main query as the derived table DBL, so it
                        ' reflects the filters and the TOP limit.
                        SQL.CommandText &= " SELECT COUNT(*) FROM (" & SQLMain & ") DBL"
                        Dim TotalCount = SQL.ScalarInt32(0)
                        SQL.CommandTimeout = 600 * 10
                        ' Paging applies only above 10000 rows. For example, 25000 rows give 25000
                        ' \ 10000 = 2 plus 1 for the remainder, so 3 pages. Page 2 uses OFFSET
                        ' 10000 FETCH NEXT 10000, and a requested page 4 falls back to page 1. At
                        ' 10000 rows or fewer, tPages stays 1 and the page parameter has no
                        ' effect.
                        If TotalCount > filter_limit_package Then
                            tPages = TotalCount \ filter_limit_package
                            If TotalCount Mod filter_limit_package > 0 Then tPages = tPages + 1
                            If page > tPages Then page = 1
                            SQL.CommandText = SQLHeader
                            SQL.CommandText &= " SELECT * FROM (" & SQLMain & ") DBL ORDER BY " & Sort & " " & SortType
                            SQL.CommandText &= " OFFSET " & (filter_limit_package * (page - 1)) & " ROWS FETCH NEXT " & filter_limit_package & " ROWS ONLY "

                        Else
                            SQL.CommandText = SQLHeader
                            SQL.CommandText &= " SELECT * FROM (" & SQLMain & ") DBL ORDER BY " & Sort & " " & SortType

                        End If
                        ' Each row is turned into a product dictionary in the JSON shape the
                        ' marketplace reads.
                        While SQL.Read
                            exportedProducts += 1


                            ' VAT and MOC are read with a fallback of 0. A product with a missing
                            ' price then fails the MOC > 0 check below.
                            Dim VAT As Double = CType(SQL.Reader("VAT", 0), Double)
                            Dim MOC As Double = CType(SQL.Reader("MOC", 0), Double)

                            Dim ID As Integer = CType(SQL.Reader("ID", -1), Integer)
                            Dim KodZbozi As String = CType(SQL.Reader("KODZBOZI", ""), String) & ""

                            Dim TecDocBrandName As String = CType(SQL.Reader("TecDoc_BrandName", ""), String)
                            Dim HasImg As Boolean = False

                            If CType(SQL.Reader("HASIMG", 0), String).ToInt32(0) = 1 Then
                                HasImg = True
                            End If

                            Dim HasImgURL As Boolean = False
                            If CType(SQL.Reader("HASIMGURL", 0), String).ToInt32(0) = 1 Then
                                HasImgURL = True
                            End If
                            Dim ImgURL As String = CType(SQL.Reader("ImgURL", ""), String) & ""

                            Dim TecDocCode As String = CType(SQL.Reader("TecDoc_Code"), String)
                            Dim PRODUCTNAME As String = CType(SQL.Reader("PRODUCTNAME", ""), String) & ""
                            Dim PRODUCTNAME2 As String = CType(SQL.Reader("PRODUCTNAME2", ""), String) & ""

                            Dim CarovyKod As String = CType(SQL.Reader("BarCode", ""), String) & ""
                            CarovyKod = CarovyKod.Trim
                            Dim Weight As Decimal = CType(SQL.Reader("Weight", 0), Decimal)
                            Dim Kod_OE As String = CType(SQL.Reader("Kod_OE", ""), String) & ""
                            Dim POPIS As String = CType(SQL.Reader("POPIS", ""), String) & ""
                            Dim Code As String = If(String.IsNullOrEmpty(KodZbozi), TecDocCode, KodZbozi)
                            Dim BaseQty As String = CType(SQL.Reader("QUANTITY", 0), String) & ""
                            Dim TotalQty As String = CType(SQL.Reader("QUANTITY_TOTAL", 0), String) & ""
                            Dim FinalProductName As String = GetNameSpecific(PRODUCTNAME, PRODUCTNAME2, TecDocBrandName, ExportTypeConfiguration.UseTecDocCodeInName, KodZbozi, TecDocCode, EshopConfiguration, ExportTypeConfiguration)
                            Dim product = New Dictionary(Of String, Object)
                            ' With ProhibitExportEANs set, the "ean" key is still sent, but with
                            ' an empty value.
                            If ExportTypeConfiguration.ProhibitExportEANs = False Then
                                product.Add("ean", CarovyKod)
                            Else
                                product.Add("ean", "")
                            End If

                            product.Add("sku", KodZbozi)
                            product.Add("name", FinalProductName)
                            If TecDocBrandName.Length > 0 Then
                                product.Add("man_name", TecDocBrandName)
                            End If
                            ' Weight is sent only when positive, with a dot as the decimal mark.
                            If Weight > 0 Then
                                product.Add("weight", Weight.ToString.Replace(",", "."))
                            End If
                            product.Add("tax", VAT)
                            If (POPIS & "").Trim.Length > 0 Then
                                product.Add("description", POPIS)
                            End If

                            ' At most one image is sent: the first URL by SortIndex and then ID,
                            ' chosen in the SQL.
                            If ImgURL.Length > 0 Then
                                Dim imgList = New List(Of String)
                                imgList.Add(ImgURL)
                                product.Add("images", imgList)
                            End If
                            ' MergeStocks decides whether supplier stock is counted in, matching
                            ' the column used by the sort and filters.
                            Dim FinalQuantity = "0"
                            If ExportTypeConfiguration.MergeStocks Then
                                FinalQuantity = TotalQty
                            Else
                                FinalQuantity = BaseQty
                            End If
                            product.Add("quantity", FinalQuantity.ToString.Replace(",", "."))
                            product.Add("price", MOC.ToString.Replace(",", "."))
                            ' A product is included only with a non-blank name, a positive id and
                            ' a positive price. The first row for an id wins. Keys are the id as
                            ' text, for example "123".
                            If (FinalProductName & "").Trim.Length > 0 And ID > 0 Then
                                If products.ContainsKey(CStr(ID)) = False And MOC > 0 Then
                                    products.Add(CStr(ID), product)
                                End If
                            End If
                        End While
                        ' "pages" shares the dictionary with the product entries, so the JSON
                        ' looks like {"123":{...},"pages":3}.
                        products.Add("pages", tPages)

                    End Using

                    ' OK is set only after all rows are read. Any exception while reading leaves
                    ' SYSERR and an empty dictionary.
                    Status = E_InitStatus.OK
                    Return products
                Catch ex As Exception
                    DebugLog("ERR", ex.ToString)
                    Status = E_InitStatus.SYSERR
                    Return New Dictionary(Of String, Object)
                End Try
            End Function
            ''' <summary>
            ''' FormD splits accented letters into a base letter and combining marks, and the loop
            ''' drops those NonSpacingMark characters. Ł and ł have no such decomposition and are
            ''' mapped by hand. For example, "Łódź" becomes "Lodz".
            ''' </summary>
            Private Function RemoveDiacritics(s As String) As String
                s = s.Normalize(NormalizationForm.FormD).Replace("Ł", "L").Replace("ł", "l")

                Dim stringBuilder As New StringBuilder()
                For i As Integer = 0 To s.Length - 1
                    If CharUnicodeInfo.GetUnicodeCategory(s.Chars(i)) <> UnicodeCategory.NonSpacingMark Then
                        stringBuilder.Append(s.Chars(i))
                    End If
                Next

                Return stringBuilder.ToString()
            End Function

            ''' <summary>
            ''' Turns each bracketed token produced by EncodeSpecialChars back into its character.
            ''' </summary>
            Private Function DecodeSpecialChars(text As String) As String
                text = text.Replace("[plus]", "+").Replace("[slash]", "/").Replace("[bslash]", "\").Replace("[amp]", "&").Replace("[spc]", " ").Replace("[at]", "@").Replace("[tilda]", "~").Replace("[exclmrk]", "!")
                Return text
            End Function
            ''' <summary>
            ''' Replaces each listed character with a bracketed word, e.g. "A/B 1" becomes
            ''' "A[slash]B[spc]1". The tokens contain none of the replaced characters, so later
            ''' replacements never touch earlier output.
            ''' </summary>
            Private Function EncodeSpecialChars(text As String) As String
                text = text.Replace("+", "[plus]").Replace("/", "[slash]").Replace("\", "[bslash]").Replace("&", "[amp]").Replace(" ", "[spc]").Replace("@", "[at]").Replace("~", "[tilda]").Replace("!", "[exclmrk]")
                Return text
            End Function
            ''' <summary>
            ''' Set by ExportProducts through PrepareTemplateDescription on each export. The list
            ''' holds the per-language templates loaded by that call.
            ''' </summary>
            Private TemplateProductDescription As String = ""
            Private TemplateProductDescriptionList As New SortedList(Of Languages, String)
            ''' <summary>
            ''' Builds a product link in the layout of the e-shop version. Version 8 uses
            ''' "/code/&lt;brand&gt;[vb]&lt;code&gt;?id=&lt;id&gt;", with special characters encoded
            ''' and diacritics removed from the whole URL. Version 9 uses
            ''' "/&lt;language&gt;/&lt;catalog
            ''' path&gt;/&lt;name&gt;/&lt;brand&gt;/&lt;code&gt;/&lt;id&gt;", with a localized
            ''' catalog path per language. Any other version returns an empty string.
            ''' </summary>
            Private Function GenerateURLToProduct(EshopVersion As Ecommerce.Version, Language As Languages, EshopURL As String, ProductID As Integer, ProductCode As String, ProductBrandID As Integer, ProductBrandName As String, ProductTecDocCodePair As String, ProductName As String) As String
                Dim CharactersMap = ixleza.ERP.Ecommerce.Utils.GetCharacterMapForLanguage
                Dim rtn As String = ""
                Select Case EshopVersion
                    Case Ecommerce.Version.Version8
                        ' Only the brackets of the encoded product code are percent-encoded. For
                        ' example, code "A/1" becomes "A%5Bslash%5D1", while the brand's tokens
                        ' and "[vb]" stay literal.
                        rtn = RemoveDiacritics(EshopURL & "/code/" & EncodeSpecialChars(ProductBrandName) & "[vb]" & EncodeSpecialChars(ProductCode).Replace("[", "%5B").Replace("]", "%5D") & "?id=" & ProductID)
                        Exit Select
                    Case Ecommerce.Version.Version9

                        Select Case Language

                            Case Languages.SK
                                ' Each part is passed through TextToUrlFormat with the language's
                                ' character map. The language segment is the enum member name.
                                rtn = EshopURL & "/" & Language.ToString & "/katalog/detail-zbozi/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.RU
                                rtn = EshopURL & "/" & Language.ToString & "/catalog/product-detail/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.PL
                                rtn = EshopURL & "/" & Language.ToString & "/katalog/szczegoly-produktu/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.BG
                                rtn = EshopURL & "/" & Language.ToString & "/katalog/detail-tovar/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.DE
                                rtn = EshopURL & "/" & Language.ToString & "/katalog/detail-der-ware/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.HU
                                rtn = EshopURL & "/" & Language.ToString & "/katalogus/az-aru-reszletei/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.LV
                                rtn = EshopURL & "/" & Language.ToString & "/katalog/informacija-o-produkte/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.FR
                                rtn = EshopURL & "/" & Language.ToString & "/catalogue/detail-de-produit/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Languages.sl
                                rtn = EshopURL & "/" & Language.ToString & "/katalog/detajl-blago/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID
                            Case Else
                                rtn = EshopURL & "/" & Language.ToString & "/feed-link" & "/" & Ecommerce.Utils.TextToUrlFormat(ProductName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductBrandName, CharactersMap) & "/" & Ecommerce.Utils.TextToUrlFormat(ProductCode, CharactersMap) & "/" & ProductID

                        End Select

                        Exit Select
                End Select
                Return rtn
            End Function

            ''' <summary>
            ''' Fills %%name%% placeholders from the arguments and the language tags. A fixed list
            ''' of leftover placeholders is then removed, and runs of two to four spaces are
            ''' collapsed. For example, "%%title%% %%brand%%" with title "Filter" and an empty brand
            ''' becomes "Filter " (nothing is trimmed).
            ''' </summary>
            Public Function TagDecode(text As String, tags As Entities.Seo.CurrentLanguageTags, page As String, premium As String, title As String, title2 As String, tecdocTitle As String, brand As String, manufacturer As String, model As String, engine As String, constructionGroup As String, price As String, note As String, code As String, tecdocCode As String, dateCreate As String, pageId As String) As String
                Dim rtn = String.Empty

                ' Tags are replaced in this order, so a value that itself contains a placeholder
                ' replaced later in the chain is expanded as well.
                text = text.Replace("%%premium%%", premium)
                text = text.Replace("%%eshop%%", tags.Eshop).Replace("%%page%%", page).Replace("%%title%%", title).Replace("%%title2%%", title2)
                text = text.Replace("%%email%%", tags.Email).Replace("%%email2%%", tags.Email2).Replace("%%phone%%", tags.Phone).Replace("%%phone2%%", tags.Phone2).Replace("%%street%%", tags.Street).Replace("%%street2%%", tags.Street2).Replace("%%address%%", tags.Address).Replace("%%address2%%", tags.Address2).Replace("%%city%%", tags.City).Replace("%%city2%%", tags.City2).Replace("%%region%%", tags.Region).Replace("%%region2%%", tags.Region2).Replace("%%zipcode%%", tags.ZipCode)
                text = text.Replace("%%sep%%", tags.Sep).Replace("%%sep2%%", tags.Sep2).Replace("%%pageid%%", pageId)
                text = text.Replace("%%brand%%", brand).Replace("%%manufacturer%%", manufacturer).Replace("%%tecdoctitle%%", tecdocTitle).Replace("%%code%%", code).Replace("%%tecdoccode%%", tecdocCode).Replace("%%model%%", model).Replace("%%engine%%", engine).Replace("%%constructiongroup%%", constructionGroup)
                text = text.Replace("%%datecreate%%", dateCreate).Replace("%%price%%", price).Replace("%%note%%", note)
                text = text.Replace("%%var1%%", tags.CustomVariable.Variable1).Replace("%%var2%%", tags.CustomVariable.Variable2).Replace("%%var3%%", tags.CustomVariable.Variable3).Replace("%%var4%%", tags.CustomVariable.Variable4).Replace("%%var5%%", tags.CustomVariable.Variable5)
                text = text.Replace("%%currentyear%%", tags.CurrentYear).Replace("%%currentmonth%%", tags.CurrentMonth).Replace("%%currentmonthname%%", tags.CurrentMonthName).Replace("%%currentday%%", tags.CurrentDay)

                ' Premium
                text = text.Replace("%%premium%%", premium)

                ' Odstranění všech zbylých proměnných
                text = text.Replace("%%eshop%%", "").Replace("%%page%%", "").Replace("%%title%%", "").Replace("%%title2%%", "")
                text = text.Replace("%%email%%", "").Replace("%%email2%%", "").Replace("%%phone%%", "").Replace("%%phone2%%", "").Replace("%%address%%", "").Replace("%%address2%%", "").Replace("%%city%%", "").Replace("%%city2%%", "").Replace("%%zipcode%%", "").Replace("%%region%%", "").Replace("%%region2%%", "")
                text = text.Replace("%%sep%%", "").Replace("%%sep2%%", "").Replace("%%pageid%%", "")
                text = text.Replace("%%brand%%", "").Replace("%%manufacturer%%", "").Replace("%%tecdoctitle%%", "").Replace("%%model%%", "").Replace("%%engine%%", "").Replace("%%constructiongroup%%", "")
                text = text.Replace("%%date%%", "").Replace("%%price%%", "").Replace("%%desc%%", "")
                text = text.Replace("%%var1%%", "").Replace("%%var2%%", "").Replace("%%var3%%", "").Replace("%%var4%%", "").Replace("%%var5%%", "")
                text = text.Replace("%%currentyear%%", "").Replace("%%currentmonth%%", "").Replace("%%currentmonthname%%", "").Replace("%%currentday%%", "")
                ' "%%%%" left by empty markers is removed. Runs of 4, 3 and then 2 spaces become
                ' one, which turns a run of 5 spaces into one.
                text = text.Replace("%%%%", "").Replace("    ", " ").Replace("   ", " ").Replace("  ", " ")
                rtn = text
                Return rtn
            End Function
            ''' <summary>
            ''' Clears the description list, then loads the per-language description templates for
            ''' the e-shop's web branch. This happens only when a web branch is set and the
            ''' description mode is Template. The text for URLLanguage is returned, with the
            ''' language-neutral entry as fallback. Otherwise it returns an empty string.
            ''' </summary>
            Public Function PrepareTemplateDescription(EshopConfiguration As Ecommerce.XMLFeed.EshopConfiguration, ExportTypeConfiguration As Ecommerce.XMLFeed.ExportTypeConfiguration) As String
                TemplateProductDescriptionList.Clear()
                If EshopConfiguration.WebBranch > -1 And ExportTypeConfiguration.DescriptionOfProduct = Ecommerce.XMLFeed.XmlFeedNameSetting.Template Then
                    TemplateProductDescriptionList = Configuration(Of Config.Global.Internet.EshopV9).O(EshopConfiguration.WebBranch).ExternalTools.BaseLinker.ProductDescription
                    Return GetLocalizedTranslate(TemplateProductDescriptionList, ExportTypeConfiguration.URLLanguage)
                Else
                    Return ""
                End If
            End Function
            ''' <summary>
            ''' In Template mode, the configured name template is filled by TagDecode. Otherwise the
            ''' name and additional name are joined and trimmed, the brand is added when the text
            ''' does not already contain it, and the TecDoc code is added when the export type asks
            ''' for it. For example, "Oil filter", "", "Bosch" and "0451" give "Oil filter Bosch
            ''' 0451". An error returns "", which makes ExportProducts skip the product.
            ''' </summary>
            Public Function GetNameSpecific(Nazev As String, NazevDodatecny As String, BrandName As String, PouzitVNazvuTDKod As Boolean, KodZbozi As String, TecDocCode As String, EshopConfiguration As Ecommerce.XMLFeed.EshopConfiguration, ExportTypeConfiguration As Ecommerce.XMLFeed.ExportTypeConfiguration) As String
                Dim rtn As String
                Try

                    rtn = Nazev
                    Dim TemplateNameList As New SortedList(Of Languages, String)
                    Dim TemplateName As String = ""

                    Dim tag As New Entities.Seo.CurrentLanguageTags
                    If EshopConfiguration.WebBranch > -1 And ExportTypeConfiguration.NameOfProduct = Ecommerce.XMLFeed.XmlFeedNameSetting.Template Then
                        TemplateNameList = Configuration(Of Config.Global.Internet.EshopV9).O(EshopConfiguration.WebBranch).ExternalTools.BaseLinker.ProductName
                        TemplateName = GetLocalizedTranslate(TemplateNameList, ExportTypeConfiguration.URLLanguage)
                        ' A fresh default tag object is used, so shop-level tags are filled with
                        ' its default values. The code placeholder gets the goods code or the
                        ' TecDoc code depending on PouzitVNazvuTDKod.
                        rtn = TagDecode(TemplateName, tag, "", "", Nazev, NazevDodatecny, "", BrandName, "", "", "", "", "", "", If(PouzitVNazvuTDKod = False, KodZbozi, TecDocCode), "", "", "")
                    Else
                        ' An empty brand counts as contained, so nothing is appended. The TecDoc
                        ' switch is read from the export configuration, not from the parameter.
                        Dim PartsName As String = (Nazev & " " & NazevDodatecny & "").Trim
                        rtn = PartsName
                        ' NÁZEV 
                        If PartsName.Contains(BrandName) = False Then
                            rtn = PartsName & " " & BrandName
                        End If
                        If ExportTypeConfiguration.UseTecDocCodeInName Then
                            rtn &= " " & TecDocCode
                        End If
                    End If

                Catch ex As Exception
                    DebugLog("ERR", ex.ToString)
                    rtn = ""
                End Try
                Return rtn
            End Function

            Public Class PairOfManuAndModel
                Public Property Manu As String
                Public Property Model As String
            End Class

            ''' <summary>
            ''' Returns the entry for the requested language. A missing or blank entry falls back to
            ''' the _NA entry, and a Nothing list gives "".
            ''' </summary>
            Public Function GetLocalizedTranslate(text As SortedList(Of Languages, String), language As Languages) As String
                Dim rtn As String = ""
                If text IsNot Nothing Then
                    If text.ContainsKey(language) Then
                        ' Only reached when the key exists, so First always finds it.
                        rtn = text.First(Function(x) x.Key = language).Value
                    End If
                    ' Whitespace-only text is treated as missing, so it also triggers the _NA
                    ' fallback.
                    If String.IsNullOrWhiteSpace(rtn) = True Then
                        If text.ContainsKey(Languages._NA) Then
                            rtn = text.First(Function(x) x.Key = Languages._NA).Value
                        End If
                    End If
                End If
                Return rtn
            End Function
        End Class

        ''' <summary>
        ''' BaseLinker identifiers stored on a packing list. Each field starts as "", so
        ''' GetPackageInfo's empty result has no Nothing values.
        ''' </summary>
        Public Class PackageInfo
            Private iOrderNo As String = ""
            Private iPackageNo As String = ""
            Private iAccountNo As String = ""
            Private iServiceCode As String = ""
            Public Property OrderNo As String
                Get
                    Return iOrderNo
                End Get
                Set(value As String)
                    iOrderNo = value
                End Set
            End Property
            Public Property PackageNo As String
                Get
                    Return iPackageNo
                End Get
                Set(value As String)
                    iPackageNo = value
                End Set
            End Property
            Public Property AccountNo As String
                Get
                    Return iAccountNo
                End Get
                Set(value As String)
                    iAccountNo = value
                End Set
            End Property
            Public Property ServiceCode As String
                Get
                    Return iServiceCode
                End Get
                Set(value As String)
                    iServiceCode = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' One BaseLinker order line. PrepareProduct reads PriceBrutto (gross), TaxRate (percent),
        ''' Quantity and ProductID. PrepareForOrder also uses the first line's TaxRate to split VAT
        ''' out of the delivery price.
        ''' </summary>
        Public Structure BaselinkerProduct
            Dim Storage As String
            Dim StorageID As Integer
            Dim OrderProductID As Integer
            Dim ProductID As Integer
            Dim VariantID As Integer
            Dim Name As String
            Dim SKU As String
            Dim EAN As String
            Dim AuctionID As Integer
            Dim PriceBrutto As Double
            Dim TaxRate As Double
            Dim Quantity As Double
            Dim Weight As Double
        End Structure

        ''' <summary>
        ''' Pickup point chosen in the BaseLinker order. DeliveryPointID is looked up through
        ''' GetPickupID and goes into the note. The other fields only go into the note.
        ''' </summary>
        Public Structure DeliveryPointInfo
            Dim DeliveryPointID As String
            Dim DeliveryPointName As String
            Dim DeliveryPointAddress As String
            Dim DeliveryPointCity As String
            Dim DeliveryPointZIPCode As String
        End Structure

        ''' <summary>
        ''' Outcome of SearchForInvoiceContact. IDFound, CentreID and StockID use -1 for "none", and
        ''' the flags say which identifiers already exist on the contact.
        ''' </summary>
        Public Structure SearchContactResponse
            Dim VATFound As Boolean
            Dim EmailFound As Boolean
            Dim PhoneFound As Boolean
            Dim IDFound As Integer
            Dim CentreID As Integer
            Dim StockID As Integer
        End Structure

    End Class

End Namespace
