' Loads the price amounts of a batch of document headers (customer orders, issued delivery notes,
' issued invoices and the two basket kinds) into a collection keyed by header ID, at the customer
' or subcustomer price level that PriceItemType selects. ProcessInternal creates one amount object
' per entry of HeaderIDsWithItemAmounts and then fills it in a fixed order. First come the header
' values read from the document tables, then the stored values from PRICES_HeaderPriceDetails that
' overwrite them, then the invoice VAT rows from DOKLADY_DPH, and last the stored overview rows
' from PRICES_HeaderPriceVATOverview. GetItems and UnifyAmounts work on the same collection: the
' first attaches loaded item amounts to their headers and regroups them by VAT rate, the second
' recalculates headers lacking stored values or VAT overview rows. Every query built here filters
' by a one-column bulk ID table and reads with nolock.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Reflection
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.General

Namespace Documents

    ''' <summary>
    ''' Holds one TDocumentAmount per document header, keyed by header ID through ParallelList, and
    ''' the ExpandableObjectConverter lets a property grid expand an instance into its properties.
    ''' TDocumentAmount must be the concrete amount type that ProcessInternal creates for
    ''' PriceItemType, for example IssuedInvoiceAmount for IssuedInvoice, because each created
    ''' amount is cast to it with DirectCast.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class DocumentAmountList(Of TDocumentAmount As IDocumentAmount)
        Inherits ParallelList(Of Integer, TDocumentAmount)

        ''' <summary>
        ''' Dictionary včetně IDs položek jednotlivých hlaviček dokladu
        ''' </summary>
        Public Property HeaderIDsWithItemAmounts As New Dictionary(Of Integer, List(Of IDocumentItemAmount))
        ''' <summary>
        ''' Item IDs whose amounts GetItems loads. For orders, delivery notes and invoices GetItems
        ''' overwrites it with the item IDs found under the headers; for both basket kinds it is
        ''' read exactly as the caller set it, since those items have no header lookup.
        ''' </summary>
        Public Property ItemIDs As New List(Of Integer)
        ''' <summary>
        ''' Selects the document kind and the price level for every step. The default value unknown
        ''' is not one of the cases in ProcessInternal, so an instance left at unknown stops before
        ''' any header is added.
        ''' </summary>
        Public Property PriceItemType As PriceDetailItemType = PriceDetailItemType.unknown
        ''' <summary>
        ''' Only the customer-level issued invoice query reads it: when False, payment rows flagged
        ''' IsTemporary are left out of the paid sum, and a NULL flag counts as not temporary.
        ''' </summary>
        Public Property IncludeTemporaryPayments As Boolean = True
        ''' <summary>
        ''' Konstruktor pro výpočet obou cen s ohledem na vybraný typ ceny (standard/odběratel/podřízený odběratel) pro všechny prvky celistvě.
        ''' Vhodné, pokud načítáme pouze částky hlav dokladu (&lt;Hlavičky&gt;, &lt;Ceny_Souhrn&gt;) procesem, nekombinovaným s položkami a daněmi.
        ''' Zefektivní načítání položek opakováním volání metody GetItems().
        ''' </summary>
        ''' <param name="HeaderIDsWithItemAmounts">ID hlavičky dokladu a list ItemAmounts náležící hlavičce dokladu</param>
        ''' <param name="PriceItemType">Typ ceny určující typ ceny dokladu</param>
        Public Sub New(ByVal HeaderIDsWithItemAmounts As Dictionary(Of Integer, List(Of IDocumentItemAmount)), ByVal PriceItemType As PriceDetailItemType, ByVal IncludeTemporaryPayments As Boolean)
            MyBase.New()
            ' The property initializer has already created an empty dictionary by now; this
            ' assignment replaces it with the caller's own dictionary object, so entries the
            ' caller adds to it before ProcessInternal runs are included.
            Me.HeaderIDsWithItemAmounts = HeaderIDsWithItemAmounts
            Me.PriceItemType = PriceItemType
            Me.IncludeTemporaryPayments = IncludeTemporaryPayments
        End Sub

        ''' <summary>
        ''' Konstruktor pro výpočet obou cen s ohledem na vybraný typ ceny (standard/odběratel/podřízený odběratel) pro všechny prvky celistvě.
        ''' Vhodné, pokud načítáme pouze částky hlavy, dokladu (&lt;Hlavičky&gt;, &lt;Ceny_Souhrn&gt;) procesem, nekombinovaným s položkami a daněmi, 
        ''' </summary>
        ''' <param name="HeaderID">ID hlavičky dokladu</param>
        ''' <param name="ItemAmounts">List ItemAmounts náležící hlavičce dokladu</param>
        ''' <param name="PriceItemType">Typ ceny určující typ ceny dokladu</param>
        ''' <param name="IncludeTemporaryPayments">Zahrnovat dočasné úhrady</param>
        Public Sub New(ByVal HeaderID As Integer, ByVal ItemAmounts As List(Of IDocumentItemAmount), ByVal PriceItemType As PriceDetailItemType, ByVal IncludeTemporaryPayments As Boolean)
            MyBase.New()
            ' Adds to the dictionary the initializer created, so this instance starts with exactly
            ' one header; the item list is stored as the same list object the caller passed.
            Me.HeaderIDsWithItemAmounts.Add(HeaderID, ItemAmounts)
            Me.PriceItemType = PriceItemType
            Me.IncludeTemporaryPayments = IncludeTemporaryPayments
        End Sub

        ''' <summary>
        ''' Creates the amount objects and then loads them; the order of the four Get calls matters
        ''' because each later step overwrites or extends what an earlier one set. Any exception
        ''' that reaches this Catch ends the remaining steps, is logged and is not rethrown, so the
        ''' caller gets a partly filled collection rather than an error.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Try
                '   hlavičky
                For Each pair As KeyValuePair(Of Integer, List(Of IDocumentItemAmount)) In Me.HeaderIDsWithItemAmounts
                    Dim DocumentAmount As IDocumentAmount = Nothing
                    ' Each document kind has a customer and a subcustomer variant that differ only
                    ' in the PriceLevels value passed to the amount constructor.
                    Select Case Me.PriceItemType
                        Case PriceDetailItemType.CustomerOrder
                            DocumentAmount = New Orders.Customer.CustomerOrderAmount(pair.Key, PriceLevels.Customer)
                        Case PriceDetailItemType.CustomerOrderSubcustomer
                            DocumentAmount = New Orders.Customer.CustomerOrderAmount(pair.Key, PriceLevels.Subcustomer)
                        Case PriceDetailItemType.IssuedDeliveryNote
                            DocumentAmount = New DeliveryNotes.Issued.IssuedDeliveryNoteAmount(pair.Key, PriceLevels.Customer)
                        Case PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                            DocumentAmount = New DeliveryNotes.Issued.IssuedDeliveryNoteAmount(pair.Key, PriceLevels.Subcustomer)
                        Case PriceDetailItemType.IssuedInvoice
                            DocumentAmount = New Invoices.Issued.IssuedInvoiceAmount(pair.Key, PriceLevels.Customer)
                        Case PriceDetailItemType.IssuedInvoiceSubcustomer
                            DocumentAmount = New Invoices.Issued.IssuedInvoiceAmount(pair.Key, PriceLevels.Subcustomer)
                        Case PriceDetailItemType.SystemBasket
                            ' Basket amounts are built from the price level alone, without a
                            ' header ID; the dictionary key is still used as the collection key in
                            ' TryAdd below.
                            DocumentAmount = New SystemBasket.SystemBasketAmount(PriceLevels.Customer)
                        Case PriceDetailItemType.SystemBasketSubcustomer
                            DocumentAmount = New SystemBasket.SystemBasketAmount(PriceLevels.Subcustomer)
                        Case PriceDetailItemType.EshopBasket
                            DocumentAmount = New EshopBasket.EshopBasketAmount(PriceLevels.Customer)
                        Case PriceDetailItemType.EshopBasketSubcustomer
                            DocumentAmount = New EshopBasket.EshopBasketAmount(PriceLevels.Subcustomer)
                        ' Any other type, including unknown, leaves the method at once. Because
                        ' PriceItemType is the same for every entry, this happens on the first
                        ' entry, so the collection stays empty and none of the load steps or
                        ' RunActions runs.
                        Case Else
                            Exit Sub
                    End Select

                    ' Each element is converted to the concrete DocumentItemAmount; an element of
                    ' another IDocumentItemAmount implementation throws InvalidCastException,
                    ' which the Catch below logs. The items are appended in list order to the new
                    ' amount's own ItemAmounts.
                    For Each itemAmount As DocumentItemAmount In pair.Value
                        DocumentAmount.ItemAmounts.Add(itemAmount)
                    Next

                    ' DirectCast throws when TDocumentAmount is not the type created above. TryAdd
                    ' ignores a key already present, and the keys come from a dictionary, so each
                    ' is seen once.
                    Me.TryAdd(pair.Key, DirectCast(DocumentAmount, TDocumentAmount))
                Next
                '   budoucí metody
                GetNonUnifiedAmounts()
                ' Runs after the source read so that stored values in PRICES_HeaderPriceDetails
                ' replace the ones just read for each header that has a stored row.
                GetUnifiedAmounts()
                ' Adds the invoice VAT rows from DOKLADY_DPH before the stored overview rows are
                ' handed to RefillVATOverviewItems in the next step.
                GetNonUnifiedVATOverviews()
                GetUnifiedVATOverviews()
                ' Reached unless an exception escaped one of the earlier steps; the last three
                ' steps catch and log their own failures, so they do not prevent it.
                MyBase.RunActions()
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try

        End Sub

        ''' <summary>
        ''' Reads header settings and totals for the collection's IDs from the document tables and
        ''' writes them into the amounts that ProcessInternal already added. Every branch selects
        ''' the same column aliases, so one read loop serves all kinds; for orders, delivery notes
        ''' and subcustomer invoices the totals and payments are selected as literal 0.
        ''' </summary>
        Private Sub GetNonUnifiedAmounts()
            ' The same command carries the bulk ID table, the query text and the reader, and is
            ' disposed after the read loop ends.
            Using sortCommand As New ElvaLia.SQLClient.SQLCommand
                With New Ixleza.ERP.Database.Query
                    Select Case Me.PriceItemType
                        ' Customer-level issued invoices are the only kind whose totals,
                        ' roundings, advances and payments come from stored document columns.
                        Case PriceDetailItemType.IssuedInvoice
                            '   doklady
                            .Append("	SELECT		DOKLADY.ID																									ID, ")
                            .Append("				DOKLADY.ID_Mena																								CurrencyID, ")
                            ' A foreign currency ID of 0 or less falls back to the domestic
                            ' currency; for example ID_Mena 1 with ID_Mena_Cizi 0 gives
                            ' CurrencyForeignID 1, so the foreign prices are then read in the
                            ' domestic currency.
                            .Append("				CASE WHEN DOKLADY.ID_Mena_Cizi > 0 THEN DOKLADY.ID_Mena_Cizi ELSE DOKLADY.ID_Mena END	CurrencyForeignID, ")
                            .Append("				DOKLADY.Zaokrouhleni_Styl																								RoundingStyle, ")
                            .Append("				DOKLADY.Zaokrouhleni_Typ																								RoundingType, ")
                            .Append("				DOKLADY.ID_TypCeny																								PriceType, ")
                            .Append("				DOKLADY.Kurz2																							ExRate, ")
                            .Append("				DOKLADY.ID_DruhDokladu																										DocumentType, ")
                            .Append("				DOKLADY.Castka_Zaklad																										TotalWithoutVAT, ")
                            .Append("				DOKLADY.Castka_Zaklad_Cizi																										TotalWithoutVATForeign, ")
                            .Append("				DOKLADY.Castka_DPH																										TotalVAT, ")
                            .Append("				DOKLADY.Castka_DPH_Cizi																										TotalVATForeign, ")
                            ' The total with VAT is the sum of base and VAT, for example base 1000
                            ' and VAT 210 give 1210; the foreign pair is added the same way on the
                            ' next line.
                            .Append("				DOKLADY.Castka_Zaklad + DOKLADY.Castka_DPH																							TotalWithVAT, ")
                            .Append("				DOKLADY.Castka_Zaklad_Cizi + DOKLADY.Castka_DPH_Cizi																				TotalWithVATForeign, ")
                            .Append("				DOKLADY.Castka_Zaokrouhleni																										RoundingsWithVAT, ")
                            .Append("				DOKLADY.Castka_Zaokrouhleni_Cizi																										RoundingsWithVATForeign, ")
                            .Append("				DOKLADY.Castka_Zaloha																										InAdvanceWithVAT, ")
                            .Append("				DOKLADY.Castka_Zaloha_Cizi																										InAdvanceWithVATForeign, ")
                            .Append("				DOKLADY.Castka																										Total, ")
                            .Append("				DOKLADY.Castka_Cizi																										TotalForeign, ")
                            ' ISNULL turns a missing payments row from the LEFT JOIN into 0, so an
                            ' invoice without payments reads a paid amount of 0 instead of NULL.
                            .Append("				isnull(Payments.Payment, 0)																										Payment, ")
                            .Append("				isnull(Payments.PaymentForeign, 0)																								PaymentForeign ")
                            .Append("	FROM		DOKLADY		with (nolock) ")
                            ' Payments are summed per invoice in a derived table before the join,
                            ' so several payment rows give one row per invoice and do not multiply
                            ' the invoice row.
                            .Append("	LEFT JOIN	(	SELECT		ID_Doklad			ID_Doklad,  ")
                            .Append("								SUM(Castka)			Payment, ")
                            .Append("								SUM(Castka_Cizi)	PaymentForeign ")
                            .Append("					FROM		DOKLADY_Uhrady		with (nolock)   ")
                            ' When temporary payments are excluded, ISNULL treats a NULL
                            ' IsTemporary as 0, so payment rows without the flag still count.
                            .Append("					" & If(Me.IncludeTemporaryPayments, "", " WHERE isnull(IsTemporary,0) = 0 ") & " ")
                            .Append("					GROUP BY	ID_Doklad ")
                            .Append("				) Payments ON Payments.ID_Doklad = DOKLADY.ID ")
                            ' Advance links are summed per invoice in a second derived table
                            ' joined as InAdvance; being a LEFT JOIN, it keeps invoices that have
                            ' no advances.
                            .Append("	LEFT JOIN	(	SELECT		ID_Doklad					ID_Doklad, ")
                            .Append("								SUM(Castka)					AdvancePayment, ")
                            .Append("								SUM(Castka_Cizi)			AdvancePaymentForeign ")
                            .Append("					FROM		DOKLADY_Vazby_Zalohy	With (nolock) ")
                            .Append("					GROUP BY	ID_Doklad ")
                            .Append("				) InAdvance ON InAdvance.ID_Doklad = DOKLADY.ID ")
                            ' The ID filter goes through a one-column bulk table built from the
                            ' collection's IDs on this same command, instead of writing the IDs
                            ' into the SQL text.
                            .Append("	WHERE		DOKLADY.ID IN (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", Me.IDs) & ")")
                        Case PriceDetailItemType.CustomerOrder, PriceDetailItemType.CustomerOrderSubcustomer
                            .Append("	SELECT		OBJEDNAVKY.ID																																				ID, ")
                            .Append("				OBJEDNAVKY.ID_Mena																																			CurrencyID, ")
                            .Append("				OBJEDNAVKY.ID_MenaCizi																																		CurrencyForeignID, ")
                            ' Rounding style and method come from the rounding settings of the
                            ' order's foreign currency; when that currency has no row, the
                            ' configured output rounding style and the culture's rounding type are
                            ' written into the SQL as integer literals.
                            .Append("				isnull(GLOBAL_Meny_Zaokrouhleni.ID_Hodnota, " & CType(Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Documents.Output).O.RoundStyle, Integer) & ")	RoundingStyle, ")
                            .Append("				isnull(GLOBAL_Meny_Zaokrouhleni.ID_Zpusob, " & CType(ERP.Culture.CurrencyRounding.GetRoundType, Integer) & ")		RoundingType, ")
                            ' The price type is derived from the partner and the receiving branch:
                            ' it is BezDPH only when the partner's country group is not domestic,
                            ' the partner is a VAT payer and the branch's country group is not
                            ' domestic either, otherwise VcetneDPH. A foreign VAT-paying partner
                            ' whose recipient is domestic therefore gets VcetneDPH. If a country
                            ' has no group row, the comparison with NULL is not true and the ELSE
                            ' branch applies.
                            .Append("				CASE	WHEN RegionPartner.ID_Skupina <> " & CType(ElvaLia.Culture.Regions.Tuzemsko, Integer) & " ")
                            .Append("							AND isnull(Partner.PlatceDPH, 0) = 1  ")
                            .Append("							AND RegionPartnerBranch.ID_Skupina <> " & CType(ElvaLia.Culture.Regions.Tuzemsko, Integer) & "  ")
                            .Append("						THEN " & CType(TypCeny.BezDPH, Integer) & "  ")
                            .Append("						ELSE " & CType(TypCeny.VcetneDPH, Integer) & "  ")
                            .Append("				END																																							PriceType, ")
                            .Append("				OBJEDNAVKY.Kurz																																				ExRate, ")
                            ' The final document type is the partner's invoicing document type, or
                            ' Invoice when that column is NULL or the partner is not found.
                            .Append("				isnull(Partner.ID_TypFakturace_DruhDokladu, " & CType(DocumentType.Invoice, Integer) & ")																						DocumentType, ")
                            ' All fourteen totals, roundings, advances and payments are literal 0
                            ' for orders and stay 0 unless GetUnifiedAmounts finds a stored row
                            ' for the order.
                            .Append("				" & 0 & "																																	TotalWithoutVAT, ")
                            .Append("				" & 0 & "																																	TotalWithoutVATForeign, ")
                            .Append("				" & 0 & "																																	TotalVAT, ")
                            .Append("				" & 0 & "																																	TotalVATForeign, ")
                            .Append("				" & 0 & "																																	TotalWithVAT, ")
                            .Append("				" & 0 & "																																	TotalWithVATForeign, ")
                            .Append("				" & 0 & "																																	RoundingsWithVAT, ")
                            .Append("				" & 0 & "																																	RoundingsWithVATForeign, ")
                            .Append("				" & 0 & "																																	InAdvanceWithVAT, ")
                            .Append("				" & 0 & "																																	InAdvanceWithVATForeign, ")
                            .Append("				" & 0 & "																																	Total, ")
                            .Append("				" & 0 & "																																	TotalForeign, ")
                            .Append("				" & 0 & "																																	Payment, ")
                            .Append("				" & 0 & "																																	PaymentForeign ")
                            .Append("	FROM		OBJEDNAVKY											with (nolock) ")
                            ' Rounding settings are joined on the order's foreign currency, not on
                            ' its domestic one.
                            .Append("	LEFT JOIN	GLOBAL_Meny_Zaokrouhleni							with (nolock)	ON	GLOBAL_Meny_Zaokrouhleni.ID_Mena = OBJEDNAVKY.ID_MenaCizi ")
                            .Append("	LEFT JOIN	SYSTEM_Kontakty		Partner							with (nolock)	ON	Partner.ID = OBJEDNAVKY.ID_Kontakt ")
                            ' The branch is the recipient contact when ID_Prijemce is above 0,
                            ' otherwise the ordering contact itself, so an order without a
                            ' recipient applies the partner's country to both checks.
                            .Append("	LEFT JOIN	SYSTEM_Kontakty		PartnerBranch					with (nolock)	ON	PartnerBranch.ID = CASE WHEN OBJEDNAVKY.ID_Prijemce > 0 THEN OBJEDNAVKY.ID_Prijemce ELSE OBJEDNAVKY.ID_Kontakt END	")
                            ' Country groups for partner and branch are looked up by each
                            ' contact's state and feed the price type rule above.
                            .Append("	LEFT JOIN	a_Ciselnik_Staty_Skupiny	RegionPartner			with (nolock)	ON	RegionPartner.ID_Stat = Partner.Stat ")
                            .Append("	LEFT JOIN	a_Ciselnik_Staty_Skupiny	RegionPartnerBranch		with (nolock)	ON	RegionPartnerBranch.ID_Stat = PartnerBranch.Stat ")
                            .Append("	WHERE		OBJEDNAVKY.ID IN (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", Me.IDs) & ")")
                        ' Delivery notes come from DOKLADY_Prijemky and return the same shape as
                        ' orders; here the partner is the ID_Dodavatel contact.
                        Case PriceDetailItemType.IssuedDeliveryNote, PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                            .Append("	SELECT		DOKLADY_Prijemky.ID																																			ID, ")
                            .Append("				DOKLADY_Prijemky.ID_Mena																																	CurrencyID, ")
                            .Append("				DOKLADY_Prijemky.ID_Mena_Cizi																																CurrencyForeignID, ")
                            ' Same fallback to the configured rounding style and the culture
                            ' rounding type as for orders, keyed on the delivery note's foreign
                            ' currency.
                            .Append("				isnull(GLOBAL_Meny_Zaokrouhleni.ID_Hodnota, " & CType(Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Documents.Output).O.RoundStyle, Integer) & ")	RoundingStyle, ")
                            .Append("				isnull(GLOBAL_Meny_Zaokrouhleni.ID_Zpusob, " & CType(ERP.Culture.CurrencyRounding.GetRoundType, Integer) & ")		RoundingType, ")
                            ' Same three-part price type rule as for orders, applied to the
                            ' delivery note's partner and recipient.
                            .Append("				CASE	WHEN RegionPartner.ID_Skupina <> " & CType(ElvaLia.Culture.Regions.Tuzemsko, Integer) & " ")
                            .Append("							AND isnull(Partner.PlatceDPH, 0) = 1  ")
                            .Append("							AND RegionPartnerBranch.ID_Skupina <> " & CType(ElvaLia.Culture.Regions.Tuzemsko, Integer) & "  ")
                            .Append("						THEN " & CType(TypCeny.BezDPH, Integer) & "  ")
                            .Append("						ELSE " & CType(TypCeny.VcetneDPH, Integer) & "  ")
                            .Append("				END																																							PriceType, ")
                            .Append("				DOKLADY_Prijemky.Kurz																																		ExRate, ")
                            .Append("				isnull(Partner.ID_TypFakturace_DruhDokladu, " & CType(DocumentType.Invoice, Integer) & ")																						DocumentType, ")
                            ' As for orders, every total and payment column is literal 0.
                            .Append("				" & 0 & "																																	TotalWithoutVAT, ")
                            .Append("				" & 0 & "																																	TotalWithoutVATForeign, ")
                            .Append("				" & 0 & "																																	TotalVAT, ")
                            .Append("				" & 0 & "																																	TotalVATForeign, ")
                            .Append("				" & 0 & "																																	TotalWithVAT, ")
                            .Append("				" & 0 & "																																	TotalWithVATForeign, ")
                            .Append("				" & 0 & "																																	RoundingsWithVAT, ")
                            .Append("				" & 0 & "																																	RoundingsWithVATForeign, ")
                            .Append("				" & 0 & "																																	InAdvanceWithVAT, ")
                            .Append("				" & 0 & "																																	InAdvanceWithVATForeign, ")
                            .Append("				" & 0 & "																																	Total, ")
                            .Append("				" & 0 & "																																	TotalForeign, ")
                            .Append("				" & 0 & "																																	Payment, ")
                            .Append("				" & 0 & "																																	PaymentForeign ")
                            .Append("	FROM		DOKLADY_Prijemky									with (nolock) ")
                            .Append("	LEFT JOIN	GLOBAL_Meny_Zaokrouhleni							with (nolock)	ON	GLOBAL_Meny_Zaokrouhleni.ID_Mena = DOKLADY_Prijemky.ID_Mena_Cizi ")
                            .Append("	LEFT JOIN	SYSTEM_Kontakty		Partner							with (nolock)	ON	Partner.ID = DOKLADY_Prijemky.ID_Dodavatel	")
                            ' The recipient contact is used when ID_Prijemce is above 0, otherwise
                            ' the ID_Dodavatel contact.
                            .Append("	LEFT JOIN	SYSTEM_Kontakty		PartnerBranch					with (nolock)	ON	PartnerBranch.ID = CASE WHEN DOKLADY_Prijemky.ID_Prijemce > 0 THEN DOKLADY_Prijemky.ID_Prijemce ELSE DOKLADY_Prijemky.ID_Dodavatel END	")
                            .Append("	LEFT JOIN	a_Ciselnik_Staty_Skupiny	RegionPartner			with (nolock)	ON	RegionPartner.ID_Stat = Partner.Stat ")
                            .Append("	LEFT JOIN	a_Ciselnik_Staty_Skupiny	RegionPartnerBranch		with (nolock)	ON	RegionPartnerBranch.ID_Stat = PartnerBranch.Stat ")
                            .Append("	WHERE		DOKLADY_Prijemky.ID IN (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", Me.IDs) & ")")

                        ' Subcustomer invoices read the invoice's own currency, rounding, price
                        ' type, rate and document type, but every total and payment is literal 0.
                        Case PriceDetailItemType.IssuedInvoiceSubcustomer
                            .Append("	SELECT		DOKLADY.ID																									ID, ")
                            .Append("				DOKLADY.ID_Mena																								CurrencyID, ")
                            .Append("				CASE WHEN DOKLADY.ID_Mena_Cizi > 0 THEN DOKLADY.ID_Mena_Cizi ELSE DOKLADY.ID_Mena END	CurrencyForeignID, ")
                            .Append("				DOKLADY.Zaokrouhleni_Styl																								RoundingStyle, ")
                            .Append("				DOKLADY.Zaokrouhleni_Typ																								RoundingType, ")
                            .Append("				DOKLADY.ID_TypCeny																								PriceType, ")
                            .Append("				DOKLADY.Kurz2																							ExRate, ")
                            .Append("				DOKLADY.ID_DruhDokladu																										DocumentType, ")
                            .Append("				" & 0 & "																									TotalWithoutVAT, ")
                            .Append("				" & 0 & "																									TotalWithoutVATForeign, ")
                            .Append("				" & 0 & "																									TotalVAT, ")
                            .Append("				" & 0 & "																									TotalVATForeign, ")
                            .Append("				" & 0 & "																									TotalWithVAT, ")
                            .Append("				" & 0 & "																									TotalWithVATForeign, ")
                            .Append("				" & 0 & "																									RoundingsWithVAT, ")
                            .Append("				" & 0 & "																									RoundingsWithVATForeign, ")
                            .Append("				" & 0 & "																									InAdvanceWithVAT, ")
                            .Append("				" & 0 & "																									InAdvanceWithVATForeign, ")
                            .Append("				" & 0 & "																									Total, ")
                            .Append("				" & 0 & "																									TotalForeign, ")
                            .Append("				" & 0 & "																									Payment, ")
                            .Append("				" & 0 & "																									PaymentForeign ")
                            .Append("	FROM		DOKLADY		with (nolock) ")
                            .Append("	WHERE		DOKLADY.ID IN (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", Me.IDs) & ")")
                    End Select

                    ' The finished query text becomes the command text; the bulk ID table was
                    ' already registered on the same command while the text was appended.
                    sortCommand.CommandText = .Text
                End With

                ' Each row is written into the amount that ProcessInternal created under the same
                ' ID; the second argument of the settings reads is the default passed for that
                ' column, here VcetneDPH, no rounding and mathematical rounding.
                Do While sortCommand.Read
                    Dim documentAmount As TDocumentAmount = Me.Item(sortCommand.ReadInt32("ID"))
                    documentAmount.PriceType = CType(sortCommand.ReadInt32("PriceType", CInt(TypCeny.VcetneDPH)), TypCeny)
                    documentAmount.RoundingStyle = CType(sortCommand.ReadInt32("RoundingStyle", CInt(RoundStyle.Nezaokrouhlovat)), RoundStyle)
                    documentAmount.RoundingType = CType(sortCommand.ReadInt32("RoundingType", CInt(ElvaLia.Documents.RoundType.Math)), ElvaLia.Documents.RoundType)
                    ' VAT source, foreign VAT calculation and VAT rounding digits are not read per
                    ' document here; they come from global configuration for every header, and
                    ' GetUnifiedAmounts may replace them.
                    documentAmount.VATSource = Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O.VATSource
                    documentAmount.ForeignVATCalculationType = Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O.VATCalculationForeign
                    documentAmount.RoundingDigitsVAT = Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Localization.Rounding).O.RoundingDigitsVAT
                    ' Currency IDs are set first because the ReadPrice calls below take them:
                    ' domestic columns use CurrencyID and foreign columns CurrencyForeignID.
                    documentAmount.CurrencyID = CType(sortCommand.ReadInt32("CurrencyID"), ElvaLia.Culture.Currencies)
                    documentAmount.CurrencyForeignID = CType(sortCommand.ReadInt32("CurrencyForeignID"), ElvaLia.Culture.Currencies)
                    ' The exchange rate is read as Double with 1 passed as the default and then
                    ' converted to Decimal.
                    documentAmount.ExRate = CDec(sortCommand.ReadDouble("ExRate", 1))
                    ' -1 is passed as the default final document type.
                    documentAmount.FinalDocumentType = CType(sortCommand.ReadInt32("DocumentType", -1), DocumentType)
                    ' Totals are read in pairs, each domestic column with the domestic currency
                    ' and its foreign twin with the foreign currency, covering totals, VAT,
                    ' roundings, advances and the overall total.
                    documentAmount.TotalWithoutVAT = sortCommand.ReadPrice("TotalWithoutVAT", documentAmount.CurrencyID)
                    documentAmount.TotalWithoutVATForeign = sortCommand.ReadPrice("TotalWithoutVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.TotalVAT = sortCommand.ReadPrice("TotalVAT", documentAmount.CurrencyID)
                    documentAmount.TotalVATForeign = sortCommand.ReadPrice("TotalVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.TotalWithVAT = sortCommand.ReadPrice("TotalWithVAT", documentAmount.CurrencyID)
                    documentAmount.TotalWithVATForeign = sortCommand.ReadPrice("TotalWithVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.RoundingsWithVAT = sortCommand.ReadPrice("RoundingsWithVAT", documentAmount.CurrencyID)
                    documentAmount.RoundingsWithVATForeign = sortCommand.ReadPrice("RoundingsWithVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.InAdvanceWithVAT = sortCommand.ReadPrice("InAdvanceWithVAT", documentAmount.CurrencyID)
                    documentAmount.InAdvanceWithVATForeign = sortCommand.ReadPrice("InAdvanceWithVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.Total = sortCommand.ReadPrice("Total", documentAmount.CurrencyID)
                    documentAmount.TotalForeign = sortCommand.ReadPrice("TotalForeign", documentAmount.CurrencyForeignID)
                    ' The summed payments become PaidAmount and PaidAmountForeign; they are 0 for
                    ' every kind except customer-level invoices.
                    documentAmount.PaidAmount = sortCommand.ReadPrice("Payment", documentAmount.CurrencyID)
                    documentAmount.PaidAmountForeign = sortCommand.ReadPrice("PaymentForeign", documentAmount.CurrencyForeignID)
                Loop
            End Using
        End Sub


        ''' <summary>
        ''' Copies stored header values onto the amounts of matching documents and marks them
        ''' IsUnified. Currency IDs, exchange rate and paid amounts are not copied, so the values
        ''' GetNonUnifiedAmounts read for them remain. Its own Try means a failure here is logged
        ''' and ProcessInternal still goes on to the VAT overviews.
        ''' </summary>
        Private Sub GetUnifiedAmounts()
            Try
                ' Loaded in one query for all IDs; for the basket kinds an empty dictionary comes
                ' back and no amount changes.
                Dim unified As ConcurrentDictionary(Of Integer, DocumentAmount) = GetUnifiedByDocumentIDs(Me.IDs, Me.PriceItemType)
                For Each documentAmount As TDocumentAmount In Me.Values
                    ' Headers without a stored row keep their source values, and their IsUnified
                    ' flag is left as it was.
                    If unified.ContainsKey(documentAmount.DocumentID) Then
                        With unified(documentAmount.DocumentID)
                            documentAmount.PriceType = .PriceType
                            documentAmount.VATSource = .VATSource
                            documentAmount.FinalDocumentType = .FinalDocumentType
                            documentAmount.ForeignVATCalculationType = .ForeignVATCalculationType
                            documentAmount.RoundingDigitsVAT = .RoundingDigitsVAT
                            documentAmount.RoundingStyle = .RoundingStyle
                            documentAmount.RoundingType = .RoundingType
                            documentAmount.SplitRoundingItemsInVATOverview = .SplitRoundingItemsInVATOverview
                            documentAmount.MergeVATOverviewItemByVATRate = .MergeVATOverviewItemByVATRate
                            documentAmount.TotalWithoutVAT = .TotalWithoutVAT
                            documentAmount.TotalVAT = .TotalVAT
                            ' The total with VAT is taken as stored, not rebuilt from base plus
                            ' VAT as in the invoice source query.
                            documentAmount.TotalWithVAT = .TotalWithVAT
                            documentAmount.RoundingsWithoutVAT = .RoundingsWithoutVAT
                            documentAmount.RoundingsVAT = .RoundingsVAT
                            documentAmount.RoundingsWithVAT = .RoundingsWithVAT
                            documentAmount.InAdvanceWithVAT = .InAdvanceWithVAT
                            documentAmount.Total = .Total
                            documentAmount.TotalWithoutVATForeign = .TotalWithoutVATForeign
                            documentAmount.TotalVATForeign = .TotalVATForeign
                            documentAmount.TotalWithVATForeign = .TotalWithVATForeign
                            documentAmount.RoundingsWithoutVATForeign = .RoundingsWithoutVATForeign
                            documentAmount.RoundingsVATForeign = .RoundingsVATForeign
                            documentAmount.RoundingsWithVATForeign = .RoundingsWithVATForeign
                            documentAmount.InAdvanceWithVATForeign = .InAdvanceWithVATForeign
                            documentAmount.TotalForeign = .TotalForeign
                            ' IsUnified tells UnifyAmounts that these totals came from storage and
                            ' need no recalculation as long as the header has VAT overview rows.
                            documentAmount.IsUnified = True
                        End With
                    End If
                Next
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try

        End Sub


        ''' <summary>
        ''' Returns stored header values keyed by document ID for the six order, delivery note and
        ''' invoice kinds; the basket kinds and unknown get an empty dictionary without running a
        ''' query.
        ''' </summary>
        Private Shared Function GetUnifiedByDocumentIDs(ByVal DocumentIDs As List(Of Integer), ByVal PriceItemType As PriceDetailItemType) As ConcurrentDictionary(Of Integer, DocumentAmount)
            Dim result As New ConcurrentDictionary(Of Integer, DocumentAmount)
            Select Case PriceItemType
                ' Empty case body: these six kinds fall through to the query below.
                Case PriceDetailItemType.IssuedInvoice, PriceDetailItemType.CustomerOrder, PriceDetailItemType.CustomerOrderSubcustomer, PriceDetailItemType.IssuedInvoiceSubcustomer, PriceDetailItemType.IssuedDeliveryNote, PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                Case Else
                    Return result
            End Select

            Using sortCommand As New ElvaLia.SQLClient.SQLCommand
                With New Database.Query
                    .Append("	SELECT		DocumentID											ID, ")
                    .Append("				PriceType											PriceType, ")
                    .Append("				VATSource											VATSource, ")
                    .Append("				FinalDocumentType									FinalDocumentType, ")
                    .Append("				ForeignVATCalculationType							ForeignVATCalculationType, ")
                    .Append("				RoundingDigitsVAT									RoundingDigitsVAT, ")
                    .Append("				RoundingStyle										RoundingStyle, ")
                    .Append("				RoundingType										RoundingType, ")
                    .Append("				SplitRoundingItemsInVATOverview						SplitRoundingItemsInVATOverview, ")
                    .Append("				MergeVATOverviewItemByVATRate						MergeVATOverviewItemByVATRate, ")
                    .Append("				TotalWithoutVAT										TotalWithoutVAT, ")
                    .Append("				TotalVAT											TotalVAT, ")
                    .Append("				TotalWithVAT										TotalWithVAT, ")
                    .Append("				RoundingsWithoutVAT									RoundingsWithoutVAT, ")
                    .Append("				RoundingsVAT										RoundingsVAT, ")
                    .Append("				RoundingsWithVAT									RoundingsWithVAT, ")
                    .Append("				InAdvanceWithVAT									InAdvanceWithVAT, ")
                    .Append("				Total												Total, ")
                    .Append("				TotalWithoutVATForeign								TotalWithoutVATForeign, ")
                    .Append("				TotalVATForeign										TotalVATForeign, ")
                    .Append("				TotalWithVATForeign									TotalWithVATForeign, ")
                    .Append("				RoundingsWithoutVATForeign							RoundingsWithoutVATForeign, ")
                    .Append("				RoundingsVATForeign									RoundingsVATForeign, ")
                    .Append("				RoundingsWithVATForeign								RoundingsWithVATForeign, ")
                    .Append("				InAdvanceWithVATForeign								InAdvanceWithVATForeign, ")
                    .Append("				TotalForeign										TotalForeign, ")
                    .Append("				ExRate												ExRate, ")
                    .Append("				CurrencyID											CurrencyID, ")
                    .Append("				CurrencyForeignID									CurrencyForeignID ")
                    .Append("	FROM		PRICES_HeaderPriceDetails		with (nolock) ")
                    ' Same bulk-table ID filter as the source queries, built from the IDs passed
                    ' in.
                    .Append("	WHERE		DocumentID IN (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", DocumentIDs) & ")")
                    ' TypeID holds the integer value of PriceItemType, so the customer and
                    ' subcustomer values of one document are separate rows and only the requested
                    ' level is read.
                    .Append("			AND	TypeID = " & CType(PriceItemType, Integer) & " ")
                    sortCommand.CommandText = .Text
                End With

                Do While sortCommand.Read
                    Dim documentAmount As DocumentAmount = Nothing
                    ' A new amount object is built per row to carry its values; Exit Do can only
                    ' be reached by kinds that the check at the top already turned away.
                    Select Case PriceItemType
                        Case PriceDetailItemType.CustomerOrder
                            documentAmount = New Orders.Customer.CustomerOrderAmount(sortCommand.ReadInt32("ID"), PriceLevels.Customer)
                        Case PriceDetailItemType.CustomerOrderSubcustomer
                            documentAmount = New Orders.Customer.CustomerOrderAmount(sortCommand.ReadInt32("ID"), PriceLevels.Subcustomer)
                        Case PriceDetailItemType.IssuedDeliveryNote
                            documentAmount = New DeliveryNotes.Issued.IssuedDeliveryNoteAmount(sortCommand.ReadInt32("ID"), PriceLevels.Customer)
                        Case PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                            documentAmount = New DeliveryNotes.Issued.IssuedDeliveryNoteAmount(sortCommand.ReadInt32("ID"), PriceLevels.Subcustomer)
                        Case PriceDetailItemType.IssuedInvoice
                            documentAmount = New Invoices.Issued.IssuedInvoiceAmount(sortCommand.ReadInt32("ID"), PriceLevels.Customer)
                        Case PriceDetailItemType.IssuedInvoiceSubcustomer
                            documentAmount = New Invoices.Issued.IssuedInvoiceAmount(sortCommand.ReadInt32("ID"), PriceLevels.Subcustomer)
                        Case Else
                            Exit Do
                    End Select

                    ' Where a stored column has no value, the default passed is the global
                    ' configuration value, the same source GetNonUnifiedAmounts uses, or else
                    ' VcetneDPH, no rounding, mathematical rounding and -1 for the document type.
                    documentAmount.PriceType = CType(sortCommand.ReadInt32("PriceType", CInt(TypCeny.VcetneDPH)), TypCeny)
                    documentAmount.VATSource = CType(sortCommand.ReadInt32("VATSource", CInt(Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O.VATSource)), VATSources)
                    documentAmount.FinalDocumentType = CType(sortCommand.ReadInt32("FinalDocumentType", -1), ElvaLia.Documents.DocumentType)
                    documentAmount.ForeignVATCalculationType = CType(sortCommand.ReadInt32("ForeignVATCalculationType", CInt(Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O.VATCalculationForeign)), ForeignVATCalculationTypes)
                    documentAmount.RoundingDigitsVAT = sortCommand.ReadInt32("RoundingDigitsVAT", Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Localization.Rounding).O.RoundingDigitsVAT)
                    documentAmount.RoundingStyle = CType(sortCommand.ReadInt32("RoundingStyle", CInt(RoundStyle.Nezaokrouhlovat)), RoundStyle)
                    documentAmount.RoundingType = CType(sortCommand.ReadInt32("RoundingType", CInt(ElvaLia.Documents.RoundType.Math)), ElvaLia.Documents.RoundType)
                    ' The two VAT overview flags are set only on this path; GetNonUnifiedAmounts
                    ' never sets them.
                    documentAmount.SplitRoundingItemsInVATOverview = sortCommand.ReadBoolean("SplitRoundingItemsInVATOverview", Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O.SplitRoundingByVATRates)
                    documentAmount.MergeVATOverviewItemByVATRate = sortCommand.ReadBoolean("MergeVATOverviewItemByVATRate", Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.Global.Accounting.VAT).O.MergeRoundingItemsAndRegularItemsInVATOverview)
                    ' Currency IDs are read before the prices because each ReadPrice call takes
                    ' the matching currency.
                    documentAmount.CurrencyID = CType(sortCommand.ReadInt32("CurrencyID"), ElvaLia.Culture.Currencies)
                    documentAmount.CurrencyForeignID = CType(sortCommand.ReadInt32("CurrencyForeignID"), ElvaLia.Culture.Currencies)
                    documentAmount.TotalWithoutVAT = sortCommand.ReadPrice("TotalWithoutVAT", documentAmount.CurrencyID)
                    documentAmount.TotalVAT = sortCommand.ReadPrice("TotalVAT", documentAmount.CurrencyID)
                    documentAmount.TotalWithVAT = sortCommand.ReadPrice("TotalWithVAT", documentAmount.CurrencyID)
                    documentAmount.RoundingsWithoutVAT = sortCommand.ReadPrice("RoundingsWithoutVAT", documentAmount.CurrencyID)
                    documentAmount.RoundingsVAT = sortCommand.ReadPrice("RoundingsVAT", documentAmount.CurrencyID)
                    documentAmount.RoundingsWithVAT = sortCommand.ReadPrice("RoundingsWithVAT", documentAmount.CurrencyID)
                    documentAmount.InAdvanceWithVAT = sortCommand.ReadPrice("InAdvanceWithVAT", documentAmount.CurrencyID)
                    documentAmount.Total = sortCommand.ReadPrice("Total", documentAmount.CurrencyID)

                    documentAmount.TotalWithoutVATForeign = sortCommand.ReadPrice("TotalWithoutVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.TotalVATForeign = sortCommand.ReadPrice("TotalVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.TotalWithVATForeign = sortCommand.ReadPrice("TotalWithVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.RoundingsWithoutVATForeign = sortCommand.ReadPrice("RoundingsWithoutVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.RoundingsVATForeign = sortCommand.ReadPrice("RoundingsVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.RoundingsWithVATForeign = sortCommand.ReadPrice("RoundingsWithVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.InAdvanceWithVATForeign = sortCommand.ReadPrice("InAdvanceWithVATForeign", documentAmount.CurrencyForeignID)
                    documentAmount.TotalForeign = sortCommand.ReadPrice("TotalForeign", documentAmount.CurrencyForeignID)
                    ' Unlike the source read, no default of 1 is passed for ExRate here, and
                    ' GetUnifiedAmounts does not copy this value.
                    documentAmount.ExRate = CDec(sortCommand.ReadDouble("ExRate"))

                    ' TryAdd keeps the first row read for a document ID, so a second row for the
                    ' same ID is dropped.
                    result.TryAdd(documentAmount.DocumentID, documentAmount)
                Loop
            End Using

            Return result
        End Function

        ''' <summary>
        ''' Loads item amounts for all headers and attaches each to its header's amount, then has
        ''' every header regroup its items by VAT rate. The inner Catch logs failures of the
        ''' lookups, loading and routing; the outer one logs failures of creating or disposing the
        ''' command.
        ''' </summary>
        Private Sub GetItems()
            Try
                Using sortCommand As New ElvaLia.SQLClient.SQLCommand
                    Try
                        ' Maps item ID to header ID so that each loaded item can be routed back to
                        ' its header.
                        Dim HConnectedIDsDictionary As New Dictionary(Of Integer, Integer)    '   key = ID položky; value ID hlavičky
                        Select Case Me.PriceItemType
                            Case PriceDetailItemType.CustomerOrder, PriceDetailItemType.CustomerOrderSubcustomer
                                ' With no header IDs the lookup is skipped and ItemIDs keeps its
                                ' earlier content, but nothing is loaded because the map stays
                                ' empty.
                                If Me.IDs.Count > 0 Then
                                    HConnectedIDsDictionary = Orders.Customer.Order.GetItemIDsWithHeaderID(Me.IDs)
                                    Me.ItemIDs = HConnectedIDsDictionary.Keys.ToList
                                End If
                            Case PriceDetailItemType.IssuedDeliveryNote, PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                                If Me.IDs.Count > 0 Then
                                    HConnectedIDsDictionary = DeliveryNotes.DeliveryNote(Of DeliveryNotes.Issued.DeliveryNote,
                                                                                         DeliveryNotes.Issued.IssuedDeliveryNoteAmount,
                                                                                         DeliveryNotes.Issued.DeliveryNoteItem).GetItemIDsWithHeaderID(Me.IDs)
                                    Me.ItemIDs = HConnectedIDsDictionary.Keys.ToList
                                End If
                            Case PriceDetailItemType.IssuedInvoice, PriceDetailItemType.IssuedInvoiceSubcustomer
                                If Me.IDs.Count > 0 Then
                                    HConnectedIDsDictionary = Invoices.Issued.Invoice.GetItemIDsWithHeaderID(Me.IDs, False)
                                    Me.ItemIDs = HConnectedIDsDictionary.Keys.ToList
                                End If

                            ' Basket items have no header lookup: each ID already in ItemIDs is
                            ' mapped to header -1. A duplicate ID in ItemIDs makes Dictionary.Add
                            ' throw, which the inner Catch logs.
                            Case PriceDetailItemType.SystemBasket, PriceDetailItemType.SystemBasketSubcustomer

                                For Each itemID As Integer In Me.ItemIDs
                                    HConnectedIDsDictionary.Add(itemID, -1)
                                Next

                            Case PriceDetailItemType.EshopBasket, PriceDetailItemType.EshopBasketSubcustomer

                                For Each itemID As Integer In Me.ItemIDs
                                    HConnectedIDsDictionary.Add(itemID, -1)
                                Next

                        End Select

                        ' Guards against a lookup returning Nothing, so the Count check below does
                        ' not fail.
                        If HConnectedIDsDictionary Is Nothing Then HConnectedIDsDictionary = New Dictionary(Of Integer, Integer)
                        Dim Items As List(Of DocumentItemAmount) = Nothing

                        ' Items are loaded only when at least one item is mapped; each kind loads
                        ' its own item type at the price level that PriceItemType names.
                        If HConnectedIDsDictionary.Count > 0 Then

                            Select Case Me.PriceItemType
                                Case PriceDetailItemType.CustomerOrder
                                    Items = DocumentItemAmount.LoadItems(Of Orders.Customer.OrderItem)(Me.ItemIDs, PriceLevels.Customer)
                                Case PriceDetailItemType.CustomerOrderSubcustomer
                                    Items = DocumentItemAmount.LoadItems(Of Orders.Customer.OrderItem)(Me.ItemIDs, PriceLevels.Subcustomer)
                                Case PriceDetailItemType.IssuedDeliveryNote
                                    Items = DocumentItemAmount.LoadItems(Of DeliveryNotes.Issued.DeliveryNoteItem)(Me.ItemIDs, PriceLevels.Customer)
                                Case PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                                    Items = DocumentItemAmount.LoadItems(Of DeliveryNotes.Issued.DeliveryNoteItem)(Me.ItemIDs, PriceLevels.Subcustomer)
                                Case PriceDetailItemType.IssuedInvoice
                                    Items = DocumentItemAmount.LoadItems(Of Invoices.Issued.InvoiceItem)(Me.ItemIDs, PriceLevels.Customer)
                                Case PriceDetailItemType.IssuedInvoiceSubcustomer
                                    Items = DocumentItemAmount.LoadItems(Of Invoices.Issued.InvoiceItem)(Me.ItemIDs, PriceLevels.Subcustomer)
                                Case PriceDetailItemType.SystemBasket
                                    Items = DocumentItemAmount.LoadItems(Of SystemBasket.SystemBasketItem)(Me.ItemIDs, PriceLevels.Customer)
                                Case PriceDetailItemType.SystemBasketSubcustomer
                                    Items = DocumentItemAmount.LoadItems(Of SystemBasket.SystemBasketItem)(Me.ItemIDs, PriceLevels.Subcustomer)
                                Case PriceDetailItemType.EshopBasket
                                    Items = DocumentItemAmount.LoadItems(Of EshopBasket.EshopBasketItem)(Me.ItemIDs, PriceLevels.Customer)
                                Case PriceDetailItemType.EshopBasketSubcustomer
                                    Items = DocumentItemAmount.LoadItems(Of EshopBasket.EshopBasketItem)(Me.ItemIDs, PriceLevels.Subcustomer)
                            End Select
                        End If

                        ' Every loaded item's ID must be in the map; a missing one throws
                        ' KeyNotFoundException, which stops the routing, skips the regrouping
                        ' below and is logged.
                        If Items IsNot Nothing AndAlso Items.Count > 0 Then
                            For Each Item As DocumentItemAmount In Items
                                Me(HConnectedIDsDictionary(Item.ID)).ItemAmounts.Add(Item)
                            Next
                        End If

                        ' Runs for every header, including those that received no items in this
                        ' call.
                        For Each Amount As TDocumentAmount In Me.Values
                            Amount.RecalculateAmount_CountItemsGroupedByVATRate()
                        Next

                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    End Try
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Adds VAT overview rows from DOKLADY_DPH, one AddVATOverviewItem call per row, only for
        ''' customer-level issued invoices; every other kind returns before a command is created.
        ''' </summary>
        Private Sub GetNonUnifiedVATOverviews()
            Select Case Me.PriceItemType
                ' Empty case body: only IssuedInvoice goes on to the query.
                Case PriceDetailItemType.IssuedInvoice
                Case Else
                    Exit Sub
            End Select

            Using sortCommand As New ElvaLia.SQLClient.SQLCommand
                Try
                    With New Database.Query
                        .Append("	SELECT		ID_Doklad				ID,  ")
                        .Append("				Sazba					VATRateValue,  ")
                        .Append("				Zaklad					PriceWithoutVAT,  ")
                        .Append("				Dan						PriceVAT,  ")
                        .Append("				SDani					PriceWithVAT,  ")
                        .Append("				VATRound				PriceVATRoundErr,  ")
                        .Append("				Zaklad_Cizi				PriceWithoutVATForeign,  ")
                        .Append("				Dan_Cizi				PriceVATForeign,  ")
                        .Append("				SDani_Cizi				PriceWithVATForeign,  ")
                        .Append("				VATRoundForeign			PriceVATRoundErrForeign,  ")
                        .Append("				IsRounding				IsRounding ")
                        .Append("	FROM		DOKLADY_DPH			with (nolock) ")
                        .Append("	WHERE		ID_Doklad In (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", Me.IDs) & ") ")

                        sortCommand.CommandText = .Text
                    End With

                    ' Several rows per invoice can arrive, including rows flagged IsRounding; each
                    ' is added in read order to the amount of its ID_Doklad. Values are read as
                    ' Double and converted to Decimal, and after a logged failure the rows added
                    ' so far remain.
                    Do While sortCommand.Read
                        Dim VATOverviewItem As New VATOverviewItem

                        VATOverviewItem.IsRounding = sortCommand.ReadBoolean("IsRounding")
                        VATOverviewItem.VATRateValue = CDec(sortCommand.ReadDouble("VATRateValue"))
                        VATOverviewItem.PriceWithoutVAT = CDec(sortCommand.ReadDouble("PriceWithoutVAT"))
                        VATOverviewItem.PriceVAT = CDec(sortCommand.ReadDouble("PriceVAT"))
                        VATOverviewItem.PriceWithVAT = CDec(sortCommand.ReadDouble("PriceWithVAT"))
                        VATOverviewItem.PriceVATRoundErr = CDec(sortCommand.ReadDouble("PriceVATRoundErr"))
                        VATOverviewItem.PriceWithoutVATForeign = CDec(sortCommand.ReadDouble("PriceWithoutVATForeign"))
                        VATOverviewItem.PriceVATForeign = CDec(sortCommand.ReadDouble("PriceVATForeign"))
                        VATOverviewItem.PriceWithVATForeign = CDec(sortCommand.ReadDouble("PriceWithVATForeign"))
                        VATOverviewItem.PriceVATRoundErrForeign = CDec(sortCommand.ReadDouble("PriceVATRoundErrForeign"))

                        Me(sortCommand.ReadInt32("ID")).AddVATOverviewItem(VATOverviewItem)
                    Loop
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Hands each header's stored overview rows to RefillVATOverviewItems; headers without
        ''' stored rows keep what GetNonUnifiedVATOverviews added. Failures are logged here and do
        ''' not reach ProcessInternal.
        ''' </summary>
        Private Sub GetUnifiedVATOverviews()
            Try
                Dim unified As ConcurrentDictionary(Of Integer, List(Of VATOverviewItem)) = GetUnifiedVATOverviewsByDocumentIDs(Me.IDs, Me.PriceItemType)

                For Each amount As TDocumentAmount In Me.Values
                    If unified.ContainsKey(amount.DocumentID) Then
                        ' ToList passes a new list with the same items, so the amount does not
                        ' hold the dictionary's own list.
                        amount.RefillVATOverviewItems(unified(amount.DocumentID).ToList)
                    End If
                Next
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Groups stored VAT overview rows by document ID for the six order, delivery note and
        ''' invoice kinds, filtered by TypeID as in GetUnifiedByDocumentIDs; the basket kinds and
        ''' unknown get an empty dictionary.
        ''' </summary>
        Private Shared Function GetUnifiedVATOverviewsByDocumentIDs(ByVal DocumentIDs As List(Of Integer), ByVal PriceItemType As PriceDetailItemType) As ConcurrentDictionary(Of Integer, List(Of VATOverviewItem))
            Dim result As New ConcurrentDictionary(Of Integer, List(Of VATOverviewItem))
            Select Case PriceItemType
                Case PriceDetailItemType.IssuedInvoice, PriceDetailItemType.CustomerOrder, PriceDetailItemType.CustomerOrderSubcustomer, PriceDetailItemType.IssuedInvoiceSubcustomer, PriceDetailItemType.IssuedDeliveryNote, PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                Case Else
                    Return result
            End Select

            Using sortCommand As New ElvaLia.SQLClient.SQLCommand

                Try
                    With New Database.Query
                        .Append("	SELECT		DocumentID											ID,  ")
                        .Append("				IsRounding											IsRounding,  ")
                        .Append("				VATRateValue										VATRateValue,  ")
                        .Append("				PriceWithoutVAT										PriceWithoutVAT,  ")
                        .Append("				PriceVAT											PriceVAT,  ")
                        .Append("				PriceWithVAT										PriceWithVAT,  ")
                        .Append("				PriceVATRoundErr									PriceVATRoundErr,  ")
                        .Append("				PriceWithoutVATForeign								PriceWithoutVATForeign,  ")
                        .Append("				PriceVATForeign										PriceVATForeign,  ")
                        .Append("				PriceWithVATForeign									PriceWithVATForeign,  ")
                        .Append("				PriceVATRoundErrForeign								PriceVATRoundErrForeign ")
                        .Append("	FROM		PRICES_HeaderPriceVATOverview		with (nolock) ")
                        ' Filtered by ID through a bulk table and by TypeID, so only rows of the
                        ' requested price level are read.
                        .Append("	WHERE		DocumentID IN (SELECT ID FROM " & sortCommand.Bulk.Add1ColumnTable("IDs", "ID", DocumentIDs) & ")")
                        .Append("			AND	TypeID = " & CType(PriceItemType, Integer) & " ")

                        sortCommand.CommandText = .Text
                    End With

                    Do While sortCommand.Read
                        Dim VATOverviewItem As New VATOverviewItem

                        VATOverviewItem.IsRounding = sortCommand.ReadBoolean("IsRounding")
                        VATOverviewItem.VATRateValue = CDec(sortCommand.ReadDouble("VATRateValue"))
                        VATOverviewItem.PriceWithoutVAT = CDec(sortCommand.ReadDouble("PriceWithoutVAT"))
                        VATOverviewItem.PriceVAT = CDec(sortCommand.ReadDouble("PriceVAT"))
                        VATOverviewItem.PriceWithVAT = CDec(sortCommand.ReadDouble("PriceWithVAT"))
                        VATOverviewItem.PriceVATRoundErr = CDec(sortCommand.ReadDouble("PriceVATRoundErr"))
                        VATOverviewItem.PriceWithoutVATForeign = CDec(sortCommand.ReadDouble("PriceWithoutVATForeign"))
                        VATOverviewItem.PriceVATForeign = CDec(sortCommand.ReadDouble("PriceVATForeign"))
                        VATOverviewItem.PriceWithVATForeign = CDec(sortCommand.ReadDouble("PriceWithVATForeign"))
                        VATOverviewItem.PriceVATRoundErrForeign = CDec(sortCommand.ReadDouble("PriceVATRoundErrForeign"))

                        ' The first row of a document creates its list and later rows append, so a
                        ' document with three rate rows and one rounding row ends with a list of
                        ' four items in read order.
                        If Not result.ContainsKey(sortCommand.ReadInt32("ID")) Then
                            result.TryAdd(sortCommand.ReadInt32("ID"), New List(Of VATOverviewItem))
                        End If
                        result(sortCommand.ReadInt32("ID")).Add(VATOverviewItem)
                    Loop
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                End Try
            End Using

            ' Also returned after a logged read failure, holding the rows read up to that point.
            Return result
        End Function

        ''' <summary>
        ''' Recalculates each header whose totals did not come from storage or whose VAT overview is
        ''' empty. Or evaluates both sides, so GetVATOverviewItems is called for every header. For
        ''' example, IsUnified True with two overview items is kept, while IsUnified True with none,
        ''' or IsUnified False, is recalculated. A failure is logged, and the headers after it are
        ''' not processed.
        ''' </summary>
        Private Sub UnifyAmounts()
            Try
                For Each documentAmount As TDocumentAmount In Me.Values
                    If documentAmount.IsUnified = False Or documentAmount.GetVATOverviewItems.Count = 0 Then
                        documentAmount.RecalculateAmount()
                    End If
                Next
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class

End Namespace
