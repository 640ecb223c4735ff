' Loads issued delivery notes for a given set of IDs, filling each note's header, partner and
' delivery addresses and, on request, its items from the database. ProcessInternal first creates
' an empty note per ID, then reads one joined row per note into the matching entry. After that it
' optionally calls GetItems and always calls GetAmounts. GetItems reads the items of the same IDs,
' attaches them to their notes and then enriches them with customer and subcustomer amounts and
' with catalog data. Both query methods put the requested IDs into a bulk table and join against
' it, so only requested notes come back.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Imports System.Collections.Concurrent
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Payments
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Partners

Namespace Documents.DeliveryNotes.Issued
    ''' <summary>
    ''' Keyed collection of issued delivery notes; entries are added with TryAdd, looked up with
    ''' ContainsKey or the indexer, and walked through Values, all by note ID.
    ''' </summary>
    Public Class DeliveryNoteList
        Inherits Ixleza.ERP.Documents.DeliveryNotes.DeliveryNoteList(Of DeliveryNote, DeliveryNote.LoadParams, IssuedDeliveryNoteAmount, DeliveryNoteItem)

#Region "Constructors"
        ''' <summary>
        ''' Uses default load parameters, so Options is never Nothing when ProcessInternal reads
        ''' Options.Lang, IncludeItems and PriceLevel.
        ''' </summary>
        Public Sub New(ByVal IDs As List(Of Integer))
            Me.IDs = IDs
            Options = New DeliveryNote.LoadParams
        End Sub
        ''' <summary>
        ''' Same as the other constructor but with caller-supplied load parameters, which decide the
        ''' language, whether items are loaded and which price level the amounts use.
        ''' </summary>
        Public Sub New(ByVal IDs As List(Of Integer), p As DeliveryNote.LoadParams)
            Me.IDs = IDs
            Options = p
        End Sub
#End Region

        ''' <summary>
        ''' Fills the list in three steps: placeholder notes, one header query, then items and
        ''' amounts. Errors are logged and not rethrown, so a caller may get notes that are only
        ''' partly filled.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Try
                ' A note is created for every requested ID before any query runs. An ID with no
                ' database row therefore still ends up in the list, holding only its ID, because
                ' the later join returns nothing for it.
                For Each Id As Integer In IDs
                    TryAdd(Id, New DeliveryNote(Id))
                Next
                ' The bulk table of IDs belongs to this command, so it lives only inside this
                ' Using block; GetItems builds its own copy.
                Using SQL As New SQLCommand
                    ' Each requested ID becomes one row. A duplicated ID yields two rows, so the
                    ' inner join below returns that note twice and the reader simply writes the
                    ' same entry again.
                    With SQL.Bulk.Add("IDs", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        For Each ID As Integer In IDs
                            With .Rows.Add()
                                .Item("ID") = ID
                            End With
                        Next
                        .Commit()
                    End With
                    ' The SELECT list is assembled in three With blocks: header and totals, then
                    ' address columns, then the last column with FROM and the joins. Comma()
                    ' supplies the separator wherever it is not written inside the string.
                    Dim Qa As New Database.Query
                    With Qa
                        .Append("SELECT     DeliveryNotes.ID                            as ID, ")
                        ' Inside a With block every Append must start with a dot; a line without a
                        ' separator would run two column expressions together and fail in SQL.
                        .Append("           DeliveryNotes.ID_DruhVydeje                 as IDDocType").Comma()
                        .Append("           DeliveryNotes.Cislo                         as DocumentNo, ")
                        .Append("           DeliveryNotes.Datum                         as DateIssued, ")
                        .Append("           DeliveryNotes.Datum_Expedice                as DateOfExpedition, ")
                        .Append("           DeliveryNotes.Datum_Fakturace               as DateOfInvoicing, ")
                        .Append("	        DeliveryNotes.Je_Storno                     as IsCancelled, ")
                        .Append("	        DeliveryNotes.ID_Sklad                      as IDWarehouse, ")
                        .Append("	        DeliveryNotes.ID_Stredisko                  as IDBranch , ")
                        .Append("	        DeliveryNotes.ID_Dodavatel                  as IDPartner, ")
                        .Append("	        DeliveryNotes.ID_Prijemce                   as IDPartnerBranch, ")
                        .Append("	        DeliveryNotes.ID_Doprava                    as IDTransport, ")
                        .Append("	        DeliveryNotes.ID_FormaUhrady                as IDPayment, ")
                        .Append("	        DeliveryNotes.ID_Uzivatel                   as IDUser").Comma()
                        .Append("           Users.Uzivatel                              as UserName").Comma()
                        ' Adds the payment method name for the note's payment ID as the
                        ' PaymentName column, in the language chosen in Options.
                        .AppendEnum(Of Payments.PaymentMethods)("DeliveryNotes.ID_FormaUhrady", "PaymentName", Options.Lang).Comma()
                        .Append("           Transports.NazevDopravy                     as TransportName").Comma()
                        .Append("		    DeliveryNotes.ID_Mena	, ")
                        .Append("		    DeliveryNotes.ID_Mena_Cizi, ")
                        .Append("		    DeliveryNotes.Kurz, ")
                        .Append("           Orders.Cislo_Objednavky                     as OrderNo").Comma()
                        .Append("		    DeliveryNotes.Zapujcka                      as Borrowing").Comma()
                        .Append("		    DeliveryNotes.ZapujckaDatum                 as BorrowingDate").Comma()
                        ' The four totals are correlated subqueries over the note's items. Net is
                        ' the discounted line total; gross adds the line VAT. Each term is wrapped
                        ' in isnull, so a NULL price on one item counts as 0. A note with no items
                        ' at all still gets NULL, since SUM over zero rows is NULL.
                        .Append("           (Select Sum(isnull(Cena_Celkem_PoSleve, 0.00)) FROM DOKLADY_Polozky With (nolock)       WHERE DOKLADY_Polozky.ID_Prijemka = DeliveryNotes.ID) as TotalAmountNetto ").Comma()
                        .Append("           (Select Sum(isnull(Cena_Celkem_PoSleve_Cizi, 0.00)) FROM DOKLADY_Polozky With (nolock)  WHERE DOKLADY_Polozky.ID_Prijemka = DeliveryNotes.ID) as TotalAmountForeignNetto ").Comma()
                        ' Worked example: items with discounted totals 100 and 50 and VAT 21 and
                        ' NULL give TotalAmountNetto 150 and TotalAmount 100+21 + 50+0 = 171.
                        .Append("           (Select Sum(isnull(Cena_Celkem_PoSleve, 0.00) + isnull(Cena_Celkem_DPH, 0.00)) FROM DOKLADY_Polozky With (nolock)       WHERE DOKLADY_Polozky.ID_Prijemka = DeliveryNotes.ID) as TotalAmount ").Comma()
                        .Append("           (Select Sum(isnull(Cena_Celkem_PoSleve_Cizi, 0.00) + isnull(Cena_Celkem_DPH_Cizi, 0.00)) FROM DOKLADY_Polozky With (nolock)  WHERE DOKLADY_Polozky.ID_Prijemka = DeliveryNotes.ID) as TotalAmountForeign").Comma()

                    End With
                    With Qa
                        ' Main address fields prefer the linked PARTNER_Addresses row and fall
                        ' back to the columns stored on the note itself. When IDAddressMain is
                        ' NULL, the LEFT JOIN yields NULLs and every isnull picks the note's copy.
                        .Append("           isnull(MainAddress.TaxID, DeliveryNotes.Adresa_ODB_ICO)               as MainAddressTaxID").Comma()
                        .Append("           isnull(MainAddress.VatID, DeliveryNotes.Adresa_ODB_DIC)               as MainAddressVatID").Comma()
                        .Append("           isnull(MainAddress.VatID2, DeliveryNotes.Adresa_ODB_ICDPH)            as MainAddressVatID2").Comma()
                        ' VAT payer has no fallback column on the note, so it is read from
                        ' SYSTEM_Kontakty for the note's ID_Dodavatel.
                        .Append("           isnull(MainAddress.VATPayer, (SELECT PlatceDPH FROM SYSTEM_Kontakty with (nolock) WHERE ID= DeliveryNotes.ID_Dodavatel)) As MainAddressVatPayer").Comma()
                        .Append("           isnull(MainAddress.Name, DeliveryNotes.Adresa_ODB_Nazev)              As MainAddressName").Comma()
                        .Append("           isnull(MainAddress.Street, DeliveryNotes.Adresa_ODB_Ulice)            As MainAddressStreet").Comma()
                        ' Street2 and the address note have no copy on the note, so they fall back
                        ' to an empty string instead of NULL.
                        .Append("           isnull(MainAddress.Street2, '')                                 as MainAddressStreet2").Comma()
                        .Append("           isnull(MainAddress.City, DeliveryNotes.Adresa_ODB_Mesto)              as MainAddressCity").Comma()
                        .Append("           isnull(MainAddress.District, DeliveryNotes.Adresa_ODB_Okres)          as MainAddressDistrict").Comma()
                        .Append("           isnull(MainAddress.Region, DeliveryNotes.Adresa_ODB_Kraj)             as MainAddressRegion").Comma()
                        .Append("           isnull(MainAddress.PostCode, DeliveryNotes.Adresa_ODB_PSC)            as MainAddressPostal").Comma()
                        ' Country falls back to the contact row of ID_Dodavatel, the same partner
                        ' column used for the VAT payer.
                        .Append("           isnull(MainAddress.Country, (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID=DeliveryNotes.ID_Dodavatel))                                as MainAddressCountry").Comma()
                        .Append("           isnull(MainAddress.Phone, DeliveryNotes.ODB_Telefon)                  as MainAddressPhone").Comma()
                        .Append("           isnull(MainAddress.Mobil, DeliveryNotes.ODB_Mobil)                    as MainAddressMobil").Comma()
                        .Append("           isnull(MainAddress.Email, DeliveryNotes.ODB_Email)                    as MainAddressEmail").Comma()
                        .Append("           isnull(MainAddress.Web, DeliveryNotes.ODB_Www)                        as MainAddressWeb").Comma()
                        .Append("           isnull(MainAddress.Note, '')                                    as MainAddressNote").Comma()
                        ' Coordinates default to 0 rather than NULL; they are selected here but
                        ' not copied in the read loop below.
                        .Append("           isnull(MainAddress.CoordinatesLongitude, 0)                     as MainAddressCooLong").Comma()
                        .Append("           isnull(MainAddress.CoordinatesLatitude, 0)                      as MainAddressCooLat").Comma()
                        ' The delivery address uses the same prefer-linked-then-note pattern, but
                        ' with the note's PRJ columns. It has no tax or VAT identifiers.
                        .Append("           isnull(DeliveryAddress.Name, DeliveryNotes.Adresa_PRJ_Nazev)          as DeliveryAddressName").Comma()
                        .Append("           isnull(DeliveryAddress.Street, DeliveryNotes.Adresa_PRJ_Ulice)        as DeliveryAddressStreet").Comma()
                        .Append("           isnull(DeliveryAddress.Street2, '')                             as DeliveryAddressStreet2").Comma()
                        .Append("           isnull(DeliveryAddress.City, DeliveryNotes.Adresa_PRJ_Mesto)          as DeliveryAddressCity").Comma()
                        .Append("           isnull(DeliveryAddress.District, DeliveryNotes.Adresa_PRJ_Okres)      as DeliveryAddressDistrict").Comma()
                        .Append("           isnull(DeliveryAddress.Region, DeliveryNotes.Adresa_PRJ_Kraj)         as DeliveryAddressRegion").Comma()
                        .Append("           isnull(DeliveryAddress.PostCode, DeliveryNotes.Adresa_PRJ_PSC)        as DeliveryAddressPostal").Comma()
                        ' The delivery country falls back to the contact row of ID_Prijemce, not
                        ' ID_Dodavatel as for the main address.
                        .Append("           isnull(DeliveryAddress.Country, (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID=DeliveryNotes.ID_Prijemce))                            as DeliveryAddressCountry").Comma()
                        .Append("           isnull(DeliveryAddress.Phone, DeliveryNotes.PRJ_Telefon)              as DeliveryAddressPhone").Comma()
                        .Append("           isnull(DeliveryAddress.Mobil, DeliveryNotes.PRJ_Mobil)                as DeliveryAddressMobil").Comma()
                        .Append("           isnull(DeliveryAddress.Email, DeliveryNotes.PRJ_Email)                as DeliveryAddressEmail").Comma()
                        .Append("           isnull(DeliveryAddress.Web, DeliveryNotes.PRJ_Www)                    as DeliveryAddressWeb").Comma()
                        .Append("           isnull(DeliveryAddress.Note, '')                                as DeliveryAddressNote").Comma()
                        .Append("           isnull(DeliveryAddress.CoordinatesLongitude, 0)                 as DeliveryAddressCooLong").Comma()
                        .Append("           isnull(DeliveryAddress.CoordinatesLatitude, 0)                  as DeliveryAddressCooLat").Comma()
                    End With
                    With Qa
                        ' Note is the last column and carries no separator, so the FROM clause can
                        ' follow directly.
                        .Append("		   DeliveryNotes.Poznamka as Note ")
                        ' Selecting from the bulk table and inner-joining the notes limits the
                        ' result to the requested IDs; IDs missing from the notes table drop out
                        ' here.
                        .Append("FROM      " & SQL.Bulk("IDs").TableAlias)
                        .Append("          JOIN ")
                        .Append("          DOKLADY_Prijemky DeliveryNotes With (nolock) ON DeliveryNotes.ID = " & SQL.Bulk("IDs").TableAlias & ".ID ")
                        .Append("          LEFT JOIN ")
                        ' All other joins are LEFT joins, so a note with no linked address,
                        ' transport, user or order still returns a row, with NULLs in those
                        ' columns.
                        .Append("          PARTNER_Addresses MainAddress With (nolock) ON DeliveryNotes.IDAddressMain = MainAddress.ID ")
                        .Append("          LEFT JOIN ")
                        .Append("          PARTNER_Addresses DeliveryAddress With (nolock) ON DeliveryNotes.IDAddressDelivery = DeliveryAddress.ID ")
                        .Append("          LEFT JOIN ")
                        .Append("          DOPRAVA_CIS_SkupinyDoprav Transports with (nolock) ON Transports.ID=DeliveryNotes.ID_Doprava ")
                        .Append("           LEFT JOIN")
                        .Append("           v_UZIVATELE_Jmeno Users with (nolock) ON Users.ID=DeliveryNotes.ID_Uzivatel")
                        .Append("           LEFT JOIN")
                        .Append("           OBJEDNAVKY Orders with (nolock)	ON	DeliveryNotes.ID_Objednavka = Orders.ID")
                    End With
                    ' The text is assigned only after all three blocks are appended; SQL.Read then
                    ' runs the query and moves row by row.
                    SQL.CommandText = Qa.Text
                    Dim DeliveryNoteID As Integer
                    While SQL.Read
                        ' -1 is the fallback when ID is NULL; the check below then skips such a
                        ' row.
                        DeliveryNoteID = SQL.ReadInt32("ID", -1)
                        ' Only rows whose ID is already in the list are filled, so rows can only
                        ' update the placeholders created above and never add new notes.
                        If DeliveryNoteID > 0 AndAlso ContainsKey(DeliveryNoteID) Then
                            With Me(DeliveryNoteID)
                                .Number = SQL.ReadString("DocumentNo")
                                .DeliveryType = SQL.ReadEnum(Of DruhVydeje)("IDDocType")
                                .DateIssued = SQL.ReadDateTime("DateIssued")
                                .DateOfExpedition = SQL.ReadDateTime("DateOfExpedition")
                                .DateOfInvoicing = SQL.ReadDateTime("DateOfInvoicing")
                                ' Only the value 1 marks a note as cancelled; 0, NULL or any other
                                ' value gives Active.
                                .Status = If(SQL.ReadInt32("IsCancelled") = 1, DocumentStatus.Cancelled, DocumentStatus.Active)
                                ' Missing foreign keys are read as -1, which is the "not set"
                                ' value used for every ID on the note.
                                .SystemBranchID = SQL.ReadInt32("IDBranch", -1)
                                .PartnerID = SQL.ReadInt32("IDPartner", -1)
                                .PartnerBranchID = SQL.ReadInt32("IDPartnerBranch", -1)
                                .TransportID = SQL.ReadInt32("IDTransport", -1)
                                ' A NULL or unreadable payment ID becomes the _NA payment method.
                                .PaymentMethod = SQL.ReadEnum(Of Payments.PaymentMethods)("IDPayment", Payments.PaymentMethods._NA)
                                .TransportName = SQL.ReadString("TransportName")
                                .Note = SQL.ReadString("Note")
                                .IDUser = SQL.ReadInt32("IDUser", -1)
                                .UserName = SQL.ReadString("UserName")
                                .OrderNo = SQL.ReadString("OrderNo")
                                .Borrowing = SQL.ReadBoolean("Borrowing")
                                ' DateIssued must be read before this line, because it is the
                                ' fallback used when BorrowingDate is NULL.
                                .BorrowingDate = SQL.ReadDateTime("BorrowingDate", .DateIssued)
                                With .Partner
                                    .CompanyName = SQL.ReadString("MainAddressName")
                                    .CompanyTaxID = SQL.ReadString("MainAddressTaxID")
                                    .CompanyVatID = SQL.ReadString("MainAddressVatID")
                                    .CompanyVatID2 = SQL.ReadString("MainAddressVatID2")
                                    ' The VAT payer flag is true only when the value is exactly 1.
                                    .VATPayer = (SQL.ReadInt32("MainAddressVatPayer") = 1)
                                    With .Address
                                        .Street = SQL.ReadString("MainAddressStreet")
                                        .Street2 = SQL.ReadString("MainAddressStreet2")
                                        .City = SQL.ReadString("MainAddressCity")
                                        .District = SQL.ReadString("MainAddressDistrict")
                                        .Region = SQL.ReadString("MainAddressRegion")
                                        .PostalCode = SQL.ReadString("MainAddressPostal")
                                        ' Country is read as the Countries enum from the value the
                                        ' query produced, whether from the address row or the
                                        ' contact fallback.
                                        .Country = SQL.ReadEnum(Of Countries)("MainAddressCountry")
                                        .Phone = SQL.ReadString("MainAddressPhone")
                                        .Mobil = SQL.ReadString("MainAddressMobil")
                                        .Email = SQL.ReadString("MainAddressEmail")
                                        .Web = SQL.ReadString("MainAddressWeb")
                                        .Note = SQL.ReadString("MainAddressNote")
                                        ' Both addresses are marked valid even when every field
                                        ' came back empty, since the query always supplies a value
                                        ' or a fallback.
                                        .IsValid = True
                                    End With
                                End With
                                ' The delivery address only sets address fields; company name and
                                ' identifiers come only from the main address.
                                With .DeliveryAddress
                                    .Street = SQL.ReadString("DeliveryAddressStreet")
                                    .Street2 = SQL.ReadString("DeliveryAddressStreet2")
                                    .City = SQL.ReadString("DeliveryAddressCity")
                                    .District = SQL.ReadString("DeliveryAddressDistrict")
                                    .Region = SQL.ReadString("DeliveryAddressRegion")
                                    .PostalCode = SQL.ReadString("DeliveryAddressPostal")
                                    .Country = SQL.ReadEnum(Of Countries)("DeliveryAddressCountry")
                                    .Phone = SQL.ReadString("DeliveryAddressPhone")
                                    .Mobil = SQL.ReadString("DeliveryAddressMobil")
                                    .Email = SQL.ReadString("DeliveryAddressEmail")
                                    .Web = SQL.ReadString("DeliveryAddressWeb")
                                    .Note = SQL.ReadString("DeliveryAddressNote")
                                    .IsValid = True
                                End With
                            End With
                        End If
                    End While
                End Using
                ' Items are loaded only on request. GetItems expects every note to be in the list
                ' already, which the placeholder step guarantees.
                If Options.IncludeItems Then GetItems()
                ' Amounts are always loaded. The subcustomer price level selects the subcustomer
                ' price detail type; every other level uses the standard issued delivery note
                ' type.
                GetAmounts(If(Options.PriceLevel = PriceLevels.Subcustomer, PriceDetailItemType.IssuedDeliveryNoteSubcustomer, PriceDetailItemType.IssuedDeliveryNote), True)

            Catch ex As Exception
                ' The exception is logged with this method's name and swallowed, so GetItems and
                ' GetAmounts do not run if the header query fails.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        ''' <summary>
        ''' Reads all items of the requested notes in one query, adds each to its note's Items, then
        ''' attaches customer and subcustomer amounts and catalog data. Like ProcessInternal, it
        ''' logs errors and does not rethrow.
        ''' </summary>
        Private Sub GetItems()
            Try
                ' A new command with its own bulk table of IDs; the one from ProcessInternal is
                ' already disposed.
                Using SQL As New SQLCommand
                    With SQL.Bulk.Add("IDs", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        For Each ID As Integer In IDs
                            With .Rows.Add()
                                .Item("ID") = ID
                            End With
                        Next
                        .Commit()
                    End With
                    Dim Q As New Database.Query
                    With Q
                        ' Catalog and service IDs are selected as separate columns, and the read
                        ' loop chooses among them by item type.
                        .Append("SELECT     Items.ID                    as ID").Comma()
                        .Append("           Items.ID_Prijemka           as IDDeliveryNote").Comma()
                        .Append("           Items.ID_Typ                ").Comma()
                        .Append("           Items.Poznamka              as Note").Comma()
                        .Append("           Items.ID_Doklad             as IDInvoice").Comma()
                        .Append("           Documents.Cislo_Dokladu     as InvoiceNumber").Comma()
                        .Append("           Orders.ID                   as IDOrder").Comma()
                        .Append("           Orders.Cislo_Objednavky     as OrderNumber").Comma()
                        .Append("           OrderItems.ID               as IDOrderItem").Comma()
                        .Append("           CatalogItems.ID             as IDCatalogItem").Comma()
                        .Append("           CatalogSubitems.ID          as IDCatalogSubitem").Comma()
                        .Append("           CatalogServices.ID          as IDServiceItem").Comma()
                        ' Enum values are concatenated into the SQL text as numbers, so each WHEN
                        ' compares ID_Typ with a literal. For goods the main code comes from the
                        ' parent catalog product, for services from the product row itself, and
                        ' any other type gets an empty code.
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Zbozi).Append("THEN")
                        .Append("                   isnull(CatalogItems.Kod_Zbozi,'') ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Sluzba).Append("THEN")
                        .Append("                   isnull(CatalogServices.Kod_Zbozi,'') ")
                        .Append("           ELSE '' END ")
                        .Append("           as ItemCode").Comma()
                        ' The subcode exists only for goods and is the code of the product
                        ' (subitem) the item points to; services and other types get an empty
                        ' string.
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Zbozi).Append("THEN")
                        .Append("                   isnull(CatalogSubitems.Kod_Zbozi,'') ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Sluzba).Append("THEN")
                        .Append("                   '' ")
                        .Append("           ELSE '' END ")
                        .Append("           as ItemSubcode").Comma()
                        ' A brand is produced only for goods; every other type gets an empty
                        ' string.
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Zbozi).Append("THEN")
                        .Append("                   isnull(CatalogItems.TecDoc_BrandName,'') ")
                        .Append("           ELSE '' END ")
                        .Append("           as ItemBrand").Comma()
                        ' Item text depends on type: goods join the catalog name with Nazev_2,
                        ' services use the service's Nazev_2, rounding lines get a translated
                        ' label, and any other type keeps the item's own Nazev_2.
                        .Append("           CASE                    ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Zbozi).Append("THEN")
                        ' ltrim removes the leading space when the catalog name is empty, for
                        ' example '' + ' ' + 'Filter' becomes 'Filter'.
                        .Append("                   ltrim(isnull(CatalogNames.Nazev,'') + ' ' + isnull(CatalogItems.Nazev_2,'')) ")
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Sluzba).Append("THEN")
                        .Append("                   isnull(CatalogServices.Nazev_2,'') ")
                        ' A rounding line has no catalog product, so its text is the translated
                        ' rounding label in the requested language.
                        .Append("               WHEN Items.ID_Typ=" & DocumentItemType.Rounding).Append("THEN")
                        ' Single quotes in the translation are doubled so the label stays a valid
                        ' SQL string literal, for example O'k becomes 'O''k'.
                        .Append("                   '" & Replace(Translate(Texts.Rounding, Options.Lang), "'", "''") & "' ")
                        .Append("           ELSE isnull(Items.Nazev_2,'') END ")
                        .Append("           as ItemText").Comma()
                        ' When no vehicle row is joined, the ID is NULL, isnull turns it into -1,
                        ' and both search-info columns become empty strings instead of NULL.
                        .Append("           CASE WHEN isnull(SHOP_EnhancedInfo_SPZ.ID,-1) = -1 THEN '' ELSE SHOP_EnhancedInfo_SPZ.SPZ END                as SearchInfoVehicle").Comma()
                        .Append("			CASE WHEN isnull(SHOP_EnhancedInfo_SPZ.ID,-1) = -1 THEN '' ELSE SHOP_EnhancedInfo_SPZ.Search_Description END as SearchInfoText").Comma()
                        .Append("           SourceDocument.ID                   as SourceDocumentID").Comma()
                        .Append("           SourceDocument.Cislo_Dokladu        as SourceDocumentNumber").Comma()
                        .Append("           SourceDocument.ID_FormaUhrady       as SourceDocumentPayment")
                        ' The bulk table of IDs again limits the items to those belonging to the
                        ' requested notes.
                        .Append("FROM       " & SQL.Bulk("IDs").TableAlias)
                        .Append("           JOIN ")
                        ' An inner join, so notes without items contribute no rows and keep an
                        ' empty Items collection.
                        .Append("           DOKLADY_Polozky Items on Items.ID_Prijemka=" & SQL.Bulk("IDs").TableAlias & ".ID")
                        .Append("           LEFT JOIN ")
                        .Append("           DOKLADY Documents with (nolock) on Items.ID_Doklad = Documents.ID")
                        .Append("	        LEFT JOIN")
                        .Append("           DOKLADY SourceDocument with (nolock)	ON	Items.ID_Doklad_2 = SourceDocument.ID ")
                        .Append("           LEFT JOIN ")
                        .Append("           OBJEDNAVKY Orders with (nolock) on Items.ID_Objednavka = Orders.ID")
                        .Append("           LEFT JOIN ")
                        .Append("           OBJEDNAVKY_Polozky OrderItems with (nolock) on Items.ID_Objednavka_Polozka = OrderItems.ID")
                        .Append("           LEFT JOIN ")
                        ' The item's ID_Produkt is joined twice: once as a goods subitem, whose
                        ' ID_Parent leads to the main catalog item, and once as a service.
                        .Append("           SKLAD_Produkty CatalogSubitems with (nolock) on Items.ID_Produkt=CatalogSubitems.ID")
                        .Append("           LEFT JOIN ")
                        ' The parent product gives the goods item its main code, brand and name,
                        ' and its ID is the one later looked up in the catalog.
                        .Append("           SKLAD_Produkty CatalogItems with (nolock) on CatalogSubitems.ID_Parent=CatalogItems.ID")
                        .Append("           LEFT JOIN ")
                        .Append("           SKLAD_CIS_Nazvy CatalogNames with (nolock) on CatalogNames.ID=CatalogItems.ID_Nazev")
                        .Append("           LEFT JOIN ")
                        ' For services the same ID_Produkt row is used directly, so
                        ' CatalogServices and CatalogSubitems refer to the same product row.
                        .Append("           SKLAD_Produkty CatalogServices with (nolock) on Items.ID_Produkt=CatalogServices.ID")
                        .Append("           LEFT JOIN")
                        .Append("           SHOP_EnhancedInfo_SPZ	with (nolock)	ON	Items.ID_Vozidlo = SHOP_EnhancedInfo_SPZ.ID  ")
                    End With
                    SQL.CommandText = Q.Text
                    ' ItemIDs collects the item IDs for the amount lookups; CatalogItemIDs
                    ' collects the distinct goods catalog IDs for the catalog lookup.
                    Dim ItemIDs As New List(Of Integer)
                    Dim CatalogItemIDs As New List(Of Integer)
                    Dim Item As DeliveryNoteItem
                    Dim DeliveryNote As DeliveryNote
                    While SQL.Read
                        ' The note is taken straight from the indexer. Every item row belongs to a
                        ' requested ID, and ProcessInternal created an entry for each such ID.
                        DeliveryNote = Me(SQL.ReadInt32("IDDeliveryNote"))
                        ' Each row yields a fresh item object, even if the same item ID appears
                        ' more than once.
                        Item = New DeliveryNoteItem(SQL.ReadInt32("ID"))
                        With Item
                            ' Foreign keys default to -1 when NULL, as in the note header.
                            .IDDocument = SQL.ReadInt32("IDDeliveryNote", -1)
                            .SourceDocumentID = SQL.ReadInt32("SourceDocumentID", -1)
                            .SourceDocumentNumber = SQL.ReadString("SourceDocumentNumber", "")
                            .SourceDocumentPaymentMethod = SQL.ReadEnum(Of Payments.PaymentMethods)("SourceDocumentPayment", Payments.PaymentMethods._NA)
                            ' Item type decides below which catalog columns give the item's
                            ' catalog IDs.
                            .TypeID = SQL.ReadEnum(Of DocumentItemType)("ID_Typ")
                            .Code = SQL.ReadString("ItemCode")
                            .CodeInternal = SQL.ReadString("ItemSubcode")
                            .Brand = SQL.ReadString("ItemBrand")
                            .Text = SQL.ReadString("ItemText")
                            .IDInvoice = SQL.ReadInt32("IDInvoice", -1)
                            .InvoiceNumber = SQL.ReadString("InvoiceNumber")
                            .IDOrder = SQL.ReadInt32("IDOrder", -1)
                            .OrderNumber = SQL.ReadString("OrderNumber")
                            .IDOrderItem = SQL.ReadInt32("IDOrderItem", -1)
                            .Note = SQL.ReadString("Note")
                            .SearchInfoText = SQL.ReadString("SearchInfoText")
                            .SearchInfoVehicle = SQL.ReadString("SearchInfoVehicle")
                            ' Goods take their main and sub IDs from the parent item and the
                            ' product, services use the product ID for both, and all other types
                            ' get -1.
                            Select Case .TypeID
                                Case DocumentItemType.Zbozi
                                    .IDCatalogItem = SQL.ReadInt32("IDCatalogItem", -1)
                                    .IDCatalogSubitem = SQL.ReadInt32("IDCatalogSubitem", -1)
                                    ' Only goods catalog IDs are collected, once each, so services
                                    ' never take part in the catalog lookup below.
                                    If Not CatalogItemIDs.Contains(.IDCatalogItem) Then CatalogItemIDs.Add(.IDCatalogItem)
                                Case DocumentItemType.Sluzba
                                    .IDCatalogItem = SQL.ReadInt32("IDServiceItem", -1)
                                    .IDCatalogSubitem = SQL.ReadInt32("IDServiceItem", -1)
                                Case Else
                                    .IDCatalogItem = -1
                                    .IDCatalogSubitem = -1
                            End Select
                        End With
                        DeliveryNote.Items.Add(Item)
                        ' Duplicates are skipped, so each item ID is requested only once from the
                        ' amount loader.
                        If Not ItemIDs.Contains(Item.ID) Then ItemIDs.Add(Item.ID)
                    End While
                    ' Customer-level amounts for all collected items are fetched in one call and
                    ' matched back to the items by ID.
                    Dim AmountObjectsCustomer As List(Of DocumentItemAmount) = DocumentItemAmount.LoadItems(Of DeliveryNoteItem)(ItemIDs, PriceLevels.Customer)
                    ' Each amount is compared with every item of every note, so the work grows
                    ' with amounts times items. An item with no matching amount keeps the Amount
                    ' it had after construction.
                    For Each Amount In AmountObjectsCustomer
                        For Each VPDH As DeliveryNote In Values
                            For Each VPD As DeliveryNoteItem In VPDH.Items
                                If VPD.ID = Amount.ID Then VPD.Amount = Amount
                            Next
                        Next
                    Next
                    ' The same matching is repeated at the subcustomer price level and fills
                    ' AmountSubcustomer instead of Amount.
                    Dim AmountObjectsSubcustomer As List(Of DocumentItemAmount) = DocumentItemAmount.LoadItems(Of DeliveryNoteItem)(ItemIDs, PriceLevels.Subcustomer)
                    For Each Amount In AmountObjectsSubcustomer
                        For Each VPDH As DeliveryNote In Values
                            For Each VPD As DeliveryNoteItem In VPDH.Items
                                If VPD.ID = Amount.ID Then VPD.AmountSubcustomer = Amount
                            Next
                        Next
                    Next
                    ' Additional Data From Store
                    Dim Products As New CatalogList(CatalogListTypes.CatalogItems, ArticleListPurpose.Standard, CatalogItemIDs, Session.Info.IDStredisko, Session.Info.IDSklad, -1, -1, CatalogListPresets.DocumentItem)
                    ' Catalog data is loaded for the current session's branch and warehouse, using
                    ' the document-item preset. The language must be set before Process runs so
                    ' the texts match the notes.
                    With Products
                        .Options.Language = Options.Lang
                    End With
                    ' Process has to run before Values is read; until then the catalog list has no
                    ' entries to match against.
                    Products.Process()
                    ' Each loaded catalog item hands its Intrastat code and weight to every item,
                    ' in any note, whose IDCatalogItem equals that catalog ID.
                    For Each CIS_Polozka As CatalogItem In Products.Values
                        For Each VPDH As DeliveryNote In Values
                            For Each VPD As DeliveryNoteItem In VPDH.Items
                                ' Items whose catalog ID is not among the loaded catalog items
                                ' keep their default Intrastat code and net unit weight.
                                If VPD.IDCatalogItem = CIS_Polozka.ID Then
                                    VPD.IntrastatCode = CIS_Polozka.IntrastatCode
                                    VPD.UnitWeightNetto = CIS_Polozka.WeightKg
                                End If
                            Next
                        Next
                    Next
                End Using
            Catch ex As Exception
                ' A failure here is only logged, so items and amounts attached before the error
                ' stay on the notes, and ProcessInternal still goes on to call GetAmounts.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub
    End Class
End Namespace
