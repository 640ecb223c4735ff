' Loads a batch of issued invoices by ID into this keyed collection in a fixed order.
' ProcessInternal first creates an empty Invoice for each requested ID. It then uploads the IDs
' into a bulk table and joins the invoice rows against it to fill header, partner and address
' fields. If items are requested, GetItems runs a second query with its own upload, attaches
' customer and subcustomer amounts, and copies intrastat code and net weight from the catalog.
' Finally GetAmounts is called. Each method catches, logs and swallows exceptions, so a caller can
' receive invoices that are only partly filled.
Imports System.Collections.Concurrent
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Payments
Imports Ixleza.ElvaLia.SQLClient
Imports System.Reflection
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.APIClient
Imports Ixleza.ElvaLia.Culture

Namespace Documents.Invoices.Issued
    ''' <summary>
    ''' Issued-invoice list that stores Invoice objects keyed by invoice ID. It uses TryAdd,
    ''' ContainsKey, Item and Values from the generic base, and Invoice.LoadParams, held in Options,
    ''' steers what ProcessInternal and GetItems load.
    ''' </summary>
    Public Class InvoiceList
        Inherits InvoiceList(Of Invoice, Invoice.LoadParams, IssuedInvoiceAmount, InvoiceItem)

        ''' <summary>
        ''' Uses default load parameters. The caller's list is stored as the same reference, so any
        ''' change the caller makes to it before processing is seen by ProcessInternal and GetItems.
        ''' </summary>
        Public Sub New(ByVal IDs As List(Of Integer))
            Me.IDs = IDs
            Me.Options = New Invoice.LoadParams
        End Sub

        ''' <summary>
        ''' Lets the caller choose language, whether items are loaded, whether temporary payments
        ''' count and which price level drives totals.
        ''' </summary>
        Public Sub New(ByVal IDs As List(Of Integer), ByVal p As Invoice.LoadParams)
            Me.IDs = IDs
            Me.Options = p
        End Sub

        ''' <summary>
        ''' Fills the header of every requested invoice with one query, then optionally loads items
        ''' and finally totals. Items are loaded before GetAmounts is called.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Try
                ' An entry exists for each requested ID before any SQL runs. The read loop only
                ' fills entries it finds, so an ID with no matching invoice row keeps its default
                ' field values.
                For Each ID As Integer In IDs
                    TryAdd(ID, New Invoice(ID))
                Next

                'DOKLADY
                Using e As New ElvaLia.SQLClient.SQLCommand
                    'create columns for IDs
                    With e.Bulk.Add("IDs", "ID")
                        ' The bulk table has one integer column named ID, with one row per
                        ' requested ID. The query below reaches it only through its TableAlias.
                        .Columns.Add("ID", GetType(Integer))

                        For Each ID As Integer In IDs
                            With .Rows.Add
                                .Item("ID") = ID
                            End With
                        Next

                        ' Rows are committed before the query text is built and executed, because
                        ' the SELECT joins against this table.
                        .Commit()
                    End With


                    'get invoices data
                    Dim Query As New Database.Query
                    With Query
                        '- general
                        .Append("SELECT     DOKLADY.ID                  as ID, ")
                        ' Comma() and a literal trailing ", " both end a column here; every column
                        ' except the last needs one of the two.
                        .Append("           DOKLADY.ID_DruhDokladu      as IDDocType").Comma()
                        .Append("           Cislo_Dokladu               as DocumentNo, ")
                        .Append("           Datum                       as DateIssued, ")
                        .Append("           Datum_Splatnost             as DateOfMaturity, ")
                        .Append("           Datum_ZdanPlneni            as DateOfTaxation, ")
                        .Append("	        Je_Storno                   as IsCancelled, ")
                        .Append("	        ID_Stredisko                as IDBranch , ")
                        .Append("	        ID_Kontakt                  as IDPartner, ")
                        .Append("	        ID_Prijemce                 as IDPartnerBranch, ")
                        .Append("	        ID_Doprava                  as IDTransport, ")
                        .Append("	        ID_FormaUhrady              as IDPayment, ")
                        ' Adds a PaymentName column that renders the payment method enum as text
                        ' in Options.Lang.
                        .AppendEnum(Of Payments.PaymentMethods)("DOKLADY.ID_FormaUhrady", "PaymentName", Options.Lang).Comma()
                        .Append("           Transports.NazevDopravy     as TransportName").Comma()
                        .Append("           VariabilniSymbol            as DocumentPaymentNo").Comma()

                        .Append("		    Je_Zahranicni, ")
                        .Append("		    Castka, ")
                        .Append("		    Castka_Cizi, ")
                        .Append("		    ID_Mena	, ")
                        .Append("		    ID_Mena_Cizi, ")
                        .Append("		    Kurz2, ")
                        .Append("		    Kurz, ")
                        .Append("		    ID_TypDokladu, ")
                        .Append("		    Castka_Zaloha, ")
                        .Append("		    Castka_Zaloha_Cizi, ")
                        .Append("		    Castka_Zaklad, ")
                        .Append("		    Castka_Zaklad_Cizi, ")
                        .Append("		    Castka_DPH, ")
                        .Append("		    Castka_DPH_Cizi, ")
                        .Append("		    Castka_Zaokrouhleni, ")
                        .Append("		    Castka_Zaokrouhleni_Cizi, ")
                        ' Correlated sums of payments per invoice in domestic and foreign
                        ' currency. Unless PaymentIncludeTemporary is set, rows flagged temporary
                        ' are excluded, and a NULL flag counts as not temporary. An invoice with
                        ' no payment rows gets NULL, not 0, from SUM.
                        .Append("		    (SELECT SUM(Castka) FROM DOKLADY_Uhrady with (nolock) WHERE ID_Doklad=" & e.Bulk("IDs").TableAlias & ".ID  " & If(Options.PaymentIncludeTemporary, "", " AND isnull(IsTemporary,0)=0 ") & ") Payment, ")
                        .Append("		    (SELECT SUM(Castka_Cizi) FROM DOKLADY_Uhrady with (nolock) WHERE ID_Doklad=" & e.Bulk("IDs").TableAlias & ".ID  " & If(Options.PaymentIncludeTemporary, "", " AND isnull(IsTemporary,0)=0 ") & ") PaymentForeign, ")
                    End With

                    With Query
                        'Main address
                        .Append("           isnull(MainAddress.TaxID, DOKLADY.Adresa_ODB_ICO)               as MainAddressTaxID").Comma()
                        .Append("           isnull(MainAddress.VatID, DOKLADY.Adresa_ODB_DIC)               as MainAddressVatID").Comma()
                        .Append("           isnull(MainAddress.VatID2, DOKLADY.Adresa_ODB_ICDPH)            as MainAddressVatID2").Comma()
                        .Append("           isnull(MainAddress.VATPayer, (SELECT PlatceDPH FROM SYSTEM_Kontakty with (nolock) WHERE ID=DOKLADY.ID_Kontakt)) as MainAddressVatPayer").Comma()
                        .Append("           isnull(MainAddress.Name, DOKLADY.Adresa_ODB_Nazev)              as MainAddressName").Comma()
                        .Append("           isnull(MainAddress.Street, DOKLADY.Adresa_ODB_Ulice)            as MainAddressStreet").Comma()
                        .Append("           isnull(MainAddress.Street2, '')                                 as MainAddressStreet2").Comma()
                        .Append("           isnull(MainAddress.City, DOKLADY.Adresa_ODB_Mesto)              as MainAddressCity").Comma()
                        .Append("           isnull(MainAddress.District, DOKLADY.Adresa_ODB_Okres)          as MainAddressDistrict").Comma()
                        .Append("           isnull(MainAddress.Region, DOKLADY.Adresa_ODB_Kraj)             as MainAddressRegion").Comma()
                        .Append("           isnull(MainAddress.PostCode, DOKLADY.Adresa_ODB_PSC)            as MainAddressPostal").Comma()
                        .Append("           isnull(MainAddress.Country, (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID=DOKLADY.ID_Kontakt))                                as MainAddressCountry").Comma()
                        .Append("           isnull(MainAddress.Phone, DOKLADY.ODB_Telefon)                  as MainAddressPhone").Comma()
                        .Append("           isnull(MainAddress.Mobil, DOKLADY.ODB_Mobil)                    as MainAddressMobil").Comma()
                        .Append("           isnull(MainAddress.Email, DOKLADY.ODB_Email)                    as MainAddressEmail").Comma()
                        .Append("           isnull(MainAddress.Web, DOKLADY.ODB_Www)                        as MainAddressWeb").Comma()
                        .Append("           isnull(MainAddress.Note, '')                                    as MainAddressNote").Comma()
                        .Append("           isnull(MainAddress.CoordinatesLongitude, 0)                     as MainAddressCooLong").Comma()
                        .Append("           isnull(MainAddress.CoordinatesLatitude, 0)                      as MainAddressCooLat").Comma()

                        'Delivery address
                        .Append("           isnull(DeliveryAddress.Name, DOKLADY.Adresa_PRJ_Nazev)          as DeliveryAddressName").Comma()
                        .Append("           isnull(DeliveryAddress.Street, DOKLADY.Adresa_PRJ_Ulice)        as DeliveryAddressStreet").Comma()
                        .Append("           isnull(DeliveryAddress.Street2, '')                             as DeliveryAddressStreet2").Comma()
                        .Append("           isnull(DeliveryAddress.City, DOKLADY.Adresa_PRJ_Mesto)          as DeliveryAddressCity").Comma()
                        .Append("           isnull(DeliveryAddress.District, DOKLADY.Adresa_PRJ_Okres)      as DeliveryAddressDistrict").Comma()
                        .Append("           isnull(DeliveryAddress.Region, DOKLADY.Adresa_PRJ_Kraj)         as DeliveryAddressRegion").Comma()
                        .Append("           isnull(DeliveryAddress.PostCode, DOKLADY.Adresa_PRJ_PSC)        as DeliveryAddressPostal").Comma()
                        .Append("           isnull(DeliveryAddress.Country, (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID=DOKLADY.ID_Prijemce))                            as DeliveryAddressCountry").Comma()
                        .Append("           isnull(DeliveryAddress.Phone, DOKLADY.PRJ_Telefon)              as DeliveryAddressPhone").Comma()
                        .Append("           isnull(DeliveryAddress.Mobil, DOKLADY.PRJ_Mobil)                as DeliveryAddressMobil").Comma()
                        .Append("           isnull(DeliveryAddress.Email, DOKLADY.PRJ_Email)                as DeliveryAddressEmail").Comma()
                        .Append("           isnull(DeliveryAddress.Web, DOKLADY.PRJ_Www)                    as DeliveryAddressWeb").Comma()
                        .Append("           isnull(DeliveryAddress.Note, '')                                as DeliveryAddressNote").Comma()
                        .Append("           isnull(DeliveryAddress.CoordinatesLongitude, 0)                 as DeliveryAddressCooLong").Comma()
                        .Append("           isnull(DeliveryAddress.CoordinatesLatitude, 0)                  as DeliveryAddressCooLat").Comma()
                    End With

                    With Query
                        ' This is the last selected column, so it has no trailing comma before
                        ' FROM.
                        .Append("		    DOKLADY.Poznamka as Note ")

                        'FROM
                        .Append("FROM      " & e.Bulk("IDs").TableAlias)
                        .Append("          JOIN ")
                        .Append("          DOKLADY With (nolock) ON DOKLADY.ID = " & e.Bulk("IDs").TableAlias & ".ID ")
                        .Append("          LEFT JOIN ")
                        .Append("          PARTNER_Addresses MainAddress With (nolock) ON DOKLADY.IDAddressMain = MainAddress.ID ")
                        .Append("          LEFT JOIN ")
                        .Append("          PARTNER_Addresses DeliveryAddress With (nolock) ON DOKLADY.IDAddressDelivery = DeliveryAddress.ID ")
                        'transports
                        .Append("          LEFT JOIN ")
                        .Append("          DOPRAVA_CIS_SeznamDoprav Transports with (nolock) ON Transports.ID=DOKLADY.ID_Doprava ")
                    End With

                    e.CommandText = Query.Text

                    'read records
                    While e.Read
                        ' A NULL ID reads as -1, which the guard below rejects together with any
                        ' ID that was not requested.
                        Dim ID As Integer = e.ReadInt32("ID", -1)

                        'fill object in dictionary
                        If ID > 0 AndAlso ContainsKey(ID) Then
                            With Item(ID)
                                .Number = e.ReadString("DocumentNo")
                                .NumberPayment = e.ReadString("DocumentPaymentNo")
                                .Type = e.ReadEnum(Of DocumentType)("IDDocType")
                                .DateIssued = e.ReadDateTime("DateIssued")
                                .DateOfMaturity = e.ReadDateTime("DateOfMaturity")
                                .DateOfTaxation = e.ReadDateTime("DateOfTaxation")
                                ' Only a stored 1 marks the invoice cancelled; any other value
                                ' gives Active.
                                .Status = If(e.ReadInt32("IsCancelled") = 1, DocumentStatus.Cancelled, DocumentStatus.Active)
                                ' -1 stands for a missing foreign key on each of these reference
                                ' IDs.
                                .SystemBranchID = e.ReadInt32("IDBranch", -1)
                                .PartnerID = e.ReadInt32("IDPartner", -1)
                                .PartnerBranchID = e.ReadInt32("IDPartnerBranch", -1)
                                .TransportID = e.ReadInt32("IDTransport", -1)
                                ' A NULL or unreadable payment method falls back to the _NA
                                ' member.
                                .PaymentMethod = e.ReadEnum(Of Payments.PaymentMethods)("IDPayment", Payments.PaymentMethods._NA)
                                .TransportName = e.ReadString("TransportName")
                                .Note = e.ReadString("Note")

                                'partner
                                With .Partner
                                    .CompanyName = e.ReadString("MainAddressName")
                                    .CompanyTaxID = e.ReadString("MainAddressTaxID")
                                    .CompanyVatID = e.ReadString("MainAddressVatID")
                                    .CompanyVatID2 = e.ReadString("MainAddressVatID2")
                                    ' The VAT payer flag is true only when the resolved value
                                    ' equals 1, so 0 or NULL both give False.
                                    .VATPayer = e.ReadInt32("MainAddressVatPayer") = 1

                                    'address
                                    With .Address
                                        .Street = e.ReadString("MainAddressStreet")
                                        .Street2 = e.ReadString("MainAddressStreet2")
                                        .City = e.ReadString("MainAddressCity")
                                        .District = e.ReadString("MainAddressDistrict")
                                        .Region = e.ReadString("MainAddressRegion")
                                        .PostalCode = e.ReadString("MainAddressPostal")
                                        .Country = e.ReadEnum(Of Countries)("MainAddressCountry")
                                        .Phone = e.ReadString("MainAddressPhone")
                                        .Mobil = e.ReadString("MainAddressMobil")
                                        .Email = e.ReadString("MainAddressEmail")
                                        .Web = e.ReadString("MainAddressWeb")
                                        .Note = e.ReadString("MainAddressNote")
                                        ' The address is marked valid for every row read, even
                                        ' when the fallback columns were empty.
                                        .IsValid = True
                                    End With
                                End With

                                'address delivery
                                With .DeliveryAddress
                                    .Street = e.ReadString("DeliveryAddressStreet")
                                    .Street2 = e.ReadString("DeliveryAddressStreet2")
                                    .City = e.ReadString("DeliveryAddressCity")
                                    .District = e.ReadString("DeliveryAddressDistrict")
                                    .Region = e.ReadString("DeliveryAddressRegion")
                                    .PostalCode = e.ReadString("DeliveryAddressPostal")
                                    .Country = e.ReadEnum(Of Countries)("DeliveryAddressCountry")
                                    .Phone = e.ReadString("DeliveryAddressPhone")
                                    .Mobil = e.ReadString("DeliveryAddressMobil")
                                    .Email = e.ReadString("DeliveryAddressEmail")
                                    .Web = e.ReadString("DeliveryAddressWeb")
                                    .Note = e.ReadString("DeliveryAddressNote")
                                    .IsValid = True
                                End With
                            End With
                        End If
                    End While
                End Using

                'items
                If Options.IncludeItems Then
                    ' Item loading is optional and adds a second round trip to the database.
                    GetItems()
                End If

                'totals
                GetAmounts(If(Options.PriceLevel = PriceLevels.Subcustomer, PriceDetailItemType.IssuedInvoiceSubcustomer, PriceDetailItemType.IssuedInvoice), Options.PaymentIncludeTemporary)

            Catch ex As Exception
                ' The exception is logged and not rethrown. Invoices filled before the failure
                ' keep their data, and items and totals are skipped if the failure came earlier.
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Loads item lines for all requested invoices in one query, then enriches them with price
        ''' amounts at two price levels and with catalog data. It expects ProcessInternal to have
        ''' created an entry for each ID.
        ''' </summary>
        Private Sub GetItems()
            Try
                ' A new command is used here, so the IDs are uploaded again into this command's
                ' own bulk table.
                Using e As New ElvaLia.SQLClient.SQLCommand
                    'create columns for IDs
                    With e.Bulk.Add("IDs", "ID")
                        .Columns.Add("ID", GetType(Integer))

                        For Each ID As Integer In IDs
                            With .Rows.Add
                                .Item("ID") = ID
                            End With
                        Next

                        .Commit()
                    End With


                    'get invoice items data
                    Dim Query As New Database.Query
                    With Query
                        ' ID_Typ is selected without an alias, and the read loop uses that raw
                        ' column name.
                        .Append("SELECT     Items.ID                    as ID").Comma()
                        .Append("           Items.ID_Doklad             as IDInvoice").Comma()
                        .Append("           Items.ID_Typ            ").Comma()
                        .Append("           Items.Poznamka              as Note").Comma()
                        'delivery note
                        .Append("           DeliveryNotes.ID            as IDDeliveryNote").Comma()
                        .Append("           DeliveryNotes.Cislo         as DeliveryNoteNumber").Comma()
                        'order
                        .Append("           Orders.ID                   as IDOrder").Comma()
                        .Append("           Orders.Cislo_Objednavky     as OrderNumber").Comma()
                        .Append("           OrderItems.ID               as IDOrderItem").Comma()
                        .Append("           CatalogItems.ID             as IDCatalogItem").Comma()
                        .Append("           CatalogSubitems.ID          as IDCatalogSubitem").Comma()
                        .Append("           CatalogServices.ID          as IDServiceItem").Comma()
                        'primary code
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Zbozi)).Append("THEN")
                        .Append("                   isnull(CatalogItems.Kod_Zbozi,'') ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Sluzba)).Append("THEN")
                        .Append("                   isnull(CatalogServices.Kod_Zbozi,'') ")
                        .Append("           ELSE '' END ")
                        .Append("           as ItemCode").Comma()
                        'secondary code
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Zbozi)).Append("THEN")
                        .Append("                   isnull(CatalogSubitems.Kod_Zbozi,'') ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Sluzba)).Append("THEN")
                        .Append("                   '' ")
                        .Append("           ELSE '' END ")
                        .Append("           as ItemSubcode").Comma()
                        'item brand
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Zbozi)).Append("THEN")
                        .Append("                   isnull(CatalogItems.TecDoc_BrandName,'') ")
                        .Append("           ELSE '' END ")
                        .Append("           as ItemBrand").Comma()
                        'item text
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Zbozi)).Append("THEN")
                        .Append("                   ltrim(isnull(CatalogNames.Nazev,'') + ' ' + isnull(CatalogItems.Nazev_2,'')) ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Sluzba)).Append("THEN")
                        .Append("                   isnull(CatalogServices.Nazev_2,'') ")
                        .Append("               WHEN Items.ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Rounding)).Append("THEN")
                        ' The translated label is embedded as a SQL string literal. Single quotes
                        ' are doubled so a translation that contains an apostrophe cannot end the
                        ' literal early.
                        .Append("                   '" & Texts.Rounding.Translate(Options.Lang).Replace("'", "''") & "' ")
                        .Append("           ELSE isnull(Items.Nazev_2,'') END ")
                        .Append("           as ItemText")

                        .Append("FROM       " & e.Bulk("IDs").TableAlias)
                        .Append("           JOIN ")
                        ' Joining on the uploaded table limits the items to invoices that were
                        ' requested.
                        .Append("           DOKLADY_Polozky Items on Items.ID_Doklad=" & e.Bulk("IDs").TableAlias & ".ID")
                        'delivery note
                        .Append("           LEFT JOIN ")
                        .Append("           DOKLADY_Prijemky DeliveryNotes with (nolock) on Items.ID_Prijemka = DeliveryNotes.ID")
                        'order
                        .Append("           LEFT JOIN ")
                        .Append("           OBJEDNAVKY Orders with (nolock) on Items.ID_Objednavka = Orders.ID")
                        .Append("           LEFT JOIN ")
                        .Append("           OBJEDNAVKY_Polozky OrderItems with (nolock) on Items.ID_Objednavka_Polozka = OrderItems.ID")
                        'item
                        .Append("           LEFT JOIN ")
                        ' Items.ID_Produkt points to a product row, and that row's ID_Parent leads
                        ' to the catalog item. Both joins are LEFT, so a product with no parent
                        ' yields NULL catalog columns.
                        .Append("           SKLAD_Produkty CatalogSubitems with (nolock) on Items.ID_Produkt=CatalogSubitems.ID")
                        .Append("           LEFT JOIN ")
                        .Append("           SKLAD_Produkty CatalogItems with (nolock) on CatalogSubitems.ID_Parent=CatalogItems.ID")
                        .Append("           LEFT JOIN ")
                        .Append("           SKLAD_CIS_Nazvy CatalogNames with (nolock) on CatalogNames.ID=CatalogItems.ID_Nazev")
                        'service
                        .Append("           LEFT JOIN ")
                        ' The same product reference is joined again under a second alias. For a
                        ' service, the referenced row is itself the catalog entry.
                        .Append("           SKLAD_Produkty CatalogServices with (nolock) on Items.ID_Produkt=CatalogServices.ID")
                        ' Rounding lines are excluded from the result, so they never become
                        ' InvoiceItem objects.
                        .Append("	WHERE	Items.ID_Typ <> " & CInt(ElvaLia.Documents.DocumentItemType.Rounding) & " ")
                    End With

                    e.CommandText = Query.Text

                    ' IDsItems collects distinct item IDs for the price lookups. IDsCatalogItems
                    ' collects distinct parent catalog IDs of goods for the catalog lookup.
                    Dim IDsItems As New List(Of Integer)
                    Dim IDsCatalogItems As New List(Of Integer)

                    'read records
                    While e.Read
                        ' Every returned invoice ID came from the uploaded IDs, and
                        ' ProcessInternal added an entry for each of them, so this lookup finds an
                        ' existing invoice.
                        Dim INV As Invoice = Item(e.ReadInt32("IDInvoice"))
                        Dim ITM As New InvoiceItem(e.ReadInt32("ID"))

                        'general
                        With ITM
                            .IDDocument = e.ReadInt32("IDInvoice", -1)
                            .TypeID = e.ReadEnum(Of ElvaLia.Documents.DocumentItemType)("ID_Typ")
                            .Code = e.ReadString("ItemCode")
                            .CodeInternal = e.ReadString("ItemSubcode")
                            .Brand = e.ReadString("ItemBrand")
                            .Text = e.ReadString("ItemText")
                            .IDDeliveryNote = e.ReadInt32("IDDeliveryNote", -1)
                            .DeliveryNoteNumber = e.ReadString("DeliveryNoteNumber")
                            .IDOrder = e.ReadInt32("IDOrder", -1)
                            .OrderNumber = e.ReadString("OrderNumber")
                            .IDOrderItem = e.ReadInt32("IDOrderItem", -1)
                            .Note = e.ReadString("Note")

                            ' Goods store both the parent catalog ID and the subitem ID. Services
                            ' store the service product ID in both fields. Other types store -1 in
                            ' both.
                            Select Case .TypeID
                                Case ElvaLia.Documents.DocumentItemType.Zbozi
                                    .IDCatalogItem = e.ReadInt32("IDCatalogItem", -1)
                                    .IDCatalogSubitem = e.ReadInt32("IDCatalogSubitem", -1)

                                    ' Only goods IDs go into the catalog list. A goods line whose
                                    ' product has no parent adds -1 here.
                                    If Not IDsCatalogItems.Contains(.IDCatalogItem) Then
                                        IDsCatalogItems.Add(.IDCatalogItem)
                                    End If

                                Case ElvaLia.Documents.DocumentItemType.Sluzba
                                    .IDCatalogItem = e.ReadInt32("IDServiceItem", -1)
                                    .IDCatalogSubitem = e.ReadInt32("IDServiceItem", -1)

                                Case Else
                                    .IDCatalogItem = -1
                                    .IDCatalogSubitem = -1
                            End Select
                        End With

                        ' The item is appended to its invoice in the order the rows are read.
                        INV.Items.Add(ITM)

                        'save ID of item to separate collection
                        If Not IDsItems.Contains(ITM.ID) Then
                            IDsItems.Add(ITM.ID)
                        End If
                    End While

                    'customer prices
                    For Each amt In DocumentItemAmount.LoadItems(Of InvoiceItem)(IDsItems, PriceLevels.Customer)
                        For Each doc In Me.Values
                            For Each l In doc.Items
                                If l.ID = amt.ID Then
                                    l.Amount = amt
                                End If
                            Next
                        Next
                    Next

                    'subcustomer prices
                    For Each amt In DocumentItemAmount.LoadItems(Of InvoiceItem)(IDsItems, PriceLevels.Subcustomer)
                        For Each doc In Me.Values
                            For Each l In doc.Items
                                If l.ID = amt.ID Then
                                    l.AmountSubcustomer = amt
                                End If
                            Next
                        Next
                    Next

                    'intrastat & unit weight
                    Dim Catalog As New CatalogList(CatalogListTypes.CatalogItems, ArticleListPurpose.Standard, IDsCatalogItems, Session.Info.IDStredisko, Session.Info.IDSklad, -1, -1, CatalogListPresets.DocumentItem)
                    With Catalog
                        With .Options
                            ' The language is set on the catalog options before Process runs, so
                            ' the catalog load uses it.
                            .Language = Options.Lang
                        End With
                        .Process()

                        'fill data
                        For Each itm As CatalogItem In Catalog.Values
                            For Each doc In Me.Values
                                For Each il In doc.Items
                                    If il.IDCatalogItem = itm.ID Then
                                        il.IntrastatCode = itm.IntrastatCode
                                        il.UnitWeightNetto = itm.WeightKg
                                    End If
                                Next
                            Next
                        Next
                    End With
                End Using

            Catch ex As Exception
                ' The exception is logged and swallowed. Lines and amounts attached before the
                ' failure stay on their invoices, and ProcessInternal continues to GetAmounts.
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class
End Namespace
