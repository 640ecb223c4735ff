' Creates and reprices the rows of an issued delivery note in the DOKLADY_Polozky table: goods,
' services and free-text lines, plus shared readers for single columns of one row. Each creation
' method first finds an existing child row for the same parent item or reserves an empty row with
' Database.Table.AddRow. It then fills every column of that row with one UPDATE statement built as
' SQL text. Prices are kept in the note's base currency and in "_Cizi" columns for its foreign
' currency, linked by the rate Kurz, and the RateDivide setting decides whether the foreign value
' is the base divided by or multiplied by that rate. A negative quantity is stored with its sign
' in Mnozstvi_Vydej, but prices are made negative and the quantity positive before totals are
' computed, so totals carry the minus sign. Failures are logged through Logger.LogEx and are not
' rethrown.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Marketing
Imports Ixleza.ERP.Marketing.Bonuses
Imports Ixleza.ERP.Marketing.Promotions
Imports Ixleza.ERP.Prices.Product
Imports Ixleza.ERP.Sales
Imports Ixleza.ERP.Stores
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils.Numeric
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Culture.ExRates
Imports Ixleza.ElvaLia.Prices
Imports Ixleza.ElvaLia.Prices.CoreOld
Imports Ixleza.ERP.Payments

Namespace Documents.DeliveryNotes.Issued

    Public Class DeliveryNoteItem
        Inherits Ixleza.ERP.Documents.DeliveryNotes.DeliveryNoteItem
        Implements Issued.IIssuedDeliveryNoteItem


        ''' <summary>
        ''' Free-text search data for the item, and the document the item came from; -1 and empty
        ''' strings mean "not set", the same convention this class uses for IDs elsewhere.
        ''' </summary>
        Public Property SearchInfoVehicle As String = "" Implements IIssuedDeliveryNoteItem.SearchInfoVehicle
        Public Property SearchInfoText As String = "" Implements IIssuedDeliveryNoteItem.SearchInfoText
        Public Property SourceDocumentID As Integer = -1 Implements IIssuedDeliveryNoteItem.SourceDocumentID
        Public Property SourceDocumentNumber As String = "" Implements IIssuedDeliveryNoteItem.SourceDocumentNumber
        ''' <summary>
        ''' Defaults to the _NA member of PaymentMethods until a source document supplies a payment
        ''' method.
        ''' </summary>
        Public Property SourceDocumentPaymentMethod As Payments.PaymentMethods = Payments.PaymentMethods._NA Implements IIssuedDeliveryNoteItem.SourceDocumentPaymentMethod

        ''' <summary>
        ''' Only passes the row ID to the base delivery-note item; all loading is left to the base
        ''' class.
        ''' </summary>
        Public Sub New(ID As Integer)
            MyBase.New(ID)

        End Sub

        ''' <summary>
        ''' Reads the ID_Doklad column of item row ID, or -1 when there is no value;
        ''' UpdateCastka_Vydej uses it to decide whether the exchange rate comes from an invoice or
        ''' from the delivery note.
        ''' </summary>
        Public Shared ReadOnly Property IDDoklad(ByVal ID As Integer) As Integer
            Get
                Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Polozky, "ID_Doklad", -1, True)
            End Get
        End Property

        ''' <summary>
        ''' Reads the seller ID stored on an item row; CreateItem uses it to copy the seller from
        ''' the original item onto a return line.
        ''' </summary>
        Public Shared ReadOnly Property IDProdejce(ByVal ID As Integer) As Integer
            Get
                Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Polozky, "ID_Prodejce", -1, True)
            End Get
        End Property

        ''' <summary>
        ''' Reads the VAT-rate ID (ID_DPH) of an item row, with -1 when there is no value.
        ''' </summary>
        Public Shared ReadOnly Property IDDPH(ByVal ID As Integer) As Integer
            Get
                Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Polozky, "ID_DPH", -1, False)
            End Get
        End Property

#Region " Aktualizace celkové ceny "
        ''' <summary>
        ''' Slouží k aktualizaci ceny za MJ a ceny celkem
        ''' </summary>
        ''' <param name="ID">ID položky</param>
        ''' <param name="CenaMJ">Cena za MJ</param>
        ''' <param name="CenaMJ_Pult">Cena za MJ před slevou</param>
        ''' <param name="SlevaProcenta">Procento slevy</param>
        Public Shared Sub UpdateCastka_Vydej(ByVal ID As Integer,
                                             ByVal CenaMJ As Double,
                                             ByVal CenaMJ_Pult As Double,
                                             ByVal SlevaProcenta As Double)

            ' Reprices an existing row: it reads the stored VAT rate and issued quantity, obtains
            ' the exchange rate, then rewrites the unit, total, VAT and discount columns in both
            ' currencies from the two given unit prices. Example with RateDivide off, rate 25,
            ' quantity 3, CenaMJ_Pult 100 and CenaMJ 90: Cena_MJ 100, Cena_MJ_Cizi 4, Cena_Celkem
            ' 300, Cena_Celkem_Cizi 12, Cena_Celkem_PoSleve 270, Sleva_Castka 30,
            ' Sleva_Castka_Cizi 1.2. SlevaProcenta is stored exactly as passed, without being
            ' derived from the prices.
            Using cmd As New SQLCommand
                Try

                    Dim DPHSazba As Double = 0
                    Dim Mnozstvi As Double = 0
                    ' Becomes True when the stored quantity is negative; it then drives the sign
                    ' change applied to the prices further down.
                    Dim Negated As Boolean = False
                    ' Stays False in this method, so every VAT expression below calls
                    ' NUMERIC_DPH_Vypocet instead of writing 0.
                    Dim jeZaokrouhleni As Boolean = False

                    ' Only the VAT rate and quantity are read; the row ID is inserted into the SQL
                    ' text as a number. If no row matches, both values stay 0, so every total
                    ' written below is 0.
                    cmd.CommandText = "SELECT DPHSazba  , Mnozstvi_Vydej FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID
                    If cmd.Read Then
                        DPHSazba = cmd.Reader("DPHSazba").ToString.ToDouble
                        Mnozstvi = cmd.Reader("Mnozstvi_Vydej").ToString.ToDouble
                        If Mnozstvi < 0 Then Negated = True
                    End If

                    ' The rate comes from the invoice linked through ID_Doklad when it is set,
                    ' otherwise from the delivery note linked through ID_Prijemka, as in
                    ' DocumentItemAmount. It is written back to Kurz below, so the row records the
                    ' rate used.
                    Dim IDDokladPolozky As Integer = IDDoklad(ID)
                    Dim _kurz = If(IDDokladPolozky > 0, Documents.Invoices.Issued.Invoice.Kurz(IDDokladPolozky), DeliveryNote.Kurz(Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Polozky, "ID_Prijemka", -1, True)))
                    ' A missing or zero rate becomes 1, which avoids division by zero and makes
                    ' the foreign amounts equal to the base amounts.
                    If _kurz = 0.0 Then _kurz = 1.0
                    ' RateDivide picks the direction of conversion. When it is off, foreign = base
                    ' / Kurz. When it is on, foreign = base * Kurz.
                    Dim dpo As Boolean = Configuration(Of Config.Global.Currencies.Currency).O.RateDivide
                    Dim cenaMJ_zaklad = CenaMJ / _kurz
                    Dim cenaMJ_pult_zaklad = CenaMJ_Pult / _kurz

                    ' For a negative stored quantity, the quantity is made positive and both
                    ' prices negative, whatever their incoming sign. Example: stored -2 and CenaMJ
                    ' 50 give Mnozstvi 2, CenaMJ -50 and Cena_Celkem_PoSleve -100. The quantity
                    ' column itself is not rewritten.
                    If Negated Then
                        Mnozstvi = Math.Abs(Mnozstvi)
                        CenaMJ = Math.Abs(CenaMJ) * -1
                        CenaMJ_Pult = Math.Abs(CenaMJ_Pult) * -1
                    End If

                    Dim strSQL = ""
                    strSQL &= "UPDATE     DOKLADY_Polozky SET "
                    ' Base-currency branch: every _Cizi column is the base amount divided by Kurz.
                    If (Not dpo) Then
                        strSQL &= "Cena_MJ = " & CenaMJ_Pult.ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_Cizi = " & (CenaMJ_Pult / _kurz).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem = " & (CenaMJ_Pult * Mnozstvi).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_Cizi = " & ((CenaMJ_Pult * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        ' Unit VAT comes from the discounted price CenaMJ, not from the counter
                        ' price, using the rate converted with CInt. The total VAT is this unit
                        ' VAT times the quantity, not VAT recomputed on the total.
                        strSQL &= "Cena_MJ_DPH = " & (If(Not jeZaokrouhleni, NUMERIC_DPH_Vypocet(CenaMJ, CInt(DPHSazba)).DPHCastka, 0)).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_DPH = " & ((If(Not jeZaokrouhleni, NUMERIC_DPH_Vypocet(CenaMJ, CInt(DPHSazba)).DPHCastka, 0) * Mnozstvi)).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_DPH_Cizi=" & ((If(Not jeZaokrouhleni, NUMERIC_DPH_Vypocet(CenaMJ, CInt(DPHSazba)).DPHCastka, 0) * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_PoSleve = " & CenaMJ.ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_PoSleve_Cizi=" & (CenaMJ / _kurz).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_PoSleve = " & ((CenaMJ * Mnozstvi)).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_PoSleve_Cizi=" & ((CenaMJ * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        strSQL &= "Sleva_Procenta = " & SlevaProcenta.ToSQLFormat & ", "
                        ' The discount amount is the per-unit gap times the quantity. With negated
                        ' prices it comes out negative, e.g. (-100 - -90) * 2 = -20.
                        strSQL &= "Sleva_Castka = " & ((CenaMJ_Pult - CenaMJ) * Mnozstvi).ToSQLFormat & ", "
                        strSQL &= "Sleva_Castka_Cizi=" & (((CenaMJ_Pult - CenaMJ) * Mnozstvi) / _kurz).ToSQLFormat & ", "
                    Else
                        ' RateDivide branch: the same columns as above, but each _Cizi value is
                        ' the base amount multiplied by Kurz. Example: rate 0.04 turns Cena_MJ 100
                        ' into Cena_MJ_Cizi 4.
                        strSQL &= "Cena_MJ = " & CenaMJ_Pult.ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_Cizi = " & (CenaMJ_Pult * _kurz).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem = " & (CenaMJ_Pult * Mnozstvi).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_Cizi = " & (((CenaMJ_Pult * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_DPH = " & (If(Not jeZaokrouhleni, NUMERIC_DPH_Vypocet(CenaMJ, CInt(DPHSazba)).DPHCastka, 0)).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_DPH = " & ((If(Not jeZaokrouhleni, NUMERIC_DPH_Vypocet(CenaMJ, CInt(DPHSazba)).DPHCastka, 0) * Mnozstvi)).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_DPH_Cizi=" & (((If(Not jeZaokrouhleni, NUMERIC_DPH_Vypocet(CenaMJ, CInt(DPHSazba)).DPHCastka, 0) * Mnozstvi)) * _kurz).ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_PoSleve = " & CenaMJ.ToSQLFormat & ", "
                        strSQL &= "Cena_MJ_PoSleve_Cizi=" & (CenaMJ * _kurz).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_PoSleve = " & ((CenaMJ * Mnozstvi)).ToSQLFormat & ", "
                        strSQL &= "Cena_Celkem_PoSleve_Cizi=" & (((CenaMJ * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        strSQL &= "Sleva_Procenta = " & SlevaProcenta.ToSQLFormat & ", "
                        strSQL &= "Sleva_Castka = " & ((CenaMJ_Pult - CenaMJ) * Mnozstvi).ToSQLFormat & ", "
                        strSQL &= "Sleva_Castka_Cizi=" & (((CenaMJ_Pult - CenaMJ) * Mnozstvi) * _kurz).ToSQLFormat & ", "
                    End If

                    ' Kurz is appended last and without a trailing comma, because every fragment
                    ' before it ends with ", "; the rate actually used is stored on the row.
                    strSQL &= "Kurz=" & _kurz.ToSQLFormat & " "
                    strSQL &= "WHERE       ID=" & ID

                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    ' Any failure, including a failed read, is only logged. The caller gets no
                    ' result, and the row keeps whatever values it had.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub

        ''' <summary>
        ''' Vloží novou položku výdejky
        ''' </summary>
        ''' <param name="IDVydejka">ID příjemky</param>
        ''' <param name="IDProdukt">ID produktu</param>
        ''' <param name="IDSkladKarta">ID skladové karty</param>
        ''' <param name="IDMJednotka">ID měrné jednotky</param>
        ''' <param name="Mnozstvi">Množství</param>
        ''' <param name="Poznamka"></param>
        ''' <param name="CenaVydejni">Vydejni – výstup ze skladu (pro pohyb). zakladni menaCena nakladu vydeje pro pohyb. Default: null</param>
        ''' <param name="PC">Pultová cena. Default: null</param>
        ''' <param name="MOC">Retail cena / Pultová cena po slevě. Default: null</param>
        ''' <param name="IDMenaCeny">Možné hodnoty: [NULL | ID_Obchodní_Měna] Defaultní hodnota: null</param>
        ''' <param name="SlevaProcenta">Sleva v %. Default: null</param>
        ''' <param name="BezDPH">Bez DPH (L). Default: false</param>
        ''' <param name="IDVyrobek">ID výrobku. Default: null</param>
        ''' <param name="Zpracovat">Zpracovat. Default: false</param>
        ''' <param name="IDObjednavka">ID objednávky. Default: never (chyba webu, nikdy nejde -1, always: -1) </param>
        ''' <param name="IDPripad">ID případu. Default: never</param>
        ''' <param name="IDObjednavkaPolozka">ID objednávky položky. Default: -1</param>
        ''' <param name="IDProdejce">ID prodejce. Default: null</param>
        ''' <param name="IDParentItem">ID nadřízené položky</param>
        ''' <param name="Negate">Negovat - používá se u vráních objednávek, vydejky</param>
        ''' <param name="IDReklamace">Reklmace</param>
        ''' <param name="IDOriginItem">ID původní položky</param>
        ''' <param name="IDVratka">ID Vratka</param>
        ''' <param name="IDVratkaPolozka">ID Vratka položka</param>
        ''' <param name="IDPrevod"></param>
        ''' <param name="IDVozidlo">ID vozidla, pro které je zbožip. Default: -1</param>
        ''' <param name="DontAddChainedItems">Přidávat provázané položky příslušenství. Default: false</param>
        Public Shared Shadows Function CreateItem(ByVal CSI As Session,
                                                  ByVal IDVydejka As Integer,
                                                  ByVal IDProdukt As Integer,
                                                  ByVal IDSkladKarta As Integer,
                                                  ByVal IDMJednotka As Integer,
                                                  ByVal Mnozstvi As Double,
                                                  ByVal Poznamka As String,
                                                  ByVal CenaVydejni As Double,
                                                  ByVal PC As Double,
                                                  ByVal MOC As Double,
                                                  ByVal IDMenaCeny As Integer,
                                                  ByVal SlevaProcenta As Double,
                                                  ByVal BezDPH As Boolean,
                                                  ByVal IDVyrobek As Integer,
                                                  ByVal Zpracovat As Boolean,
                                                  ByVal IDObjednavka As Integer,
                                                  ByVal IDPripad As Integer,
                                                  ByVal IDObjednavkaPolozka As Integer,
                                                  ByVal IDProdejce As Integer,
                                                  ByVal IDParentItem As Integer,
                                                  ByVal Negate As Boolean,
                                                  ByVal IDReklamace As Integer,
                                                  ByVal IDOriginItem As Integer,
                                                  ByVal IDVratka As Integer,
                                                  ByVal IDVratkaPolozka As Integer,
                                                  ByVal IDPrevod As Integer,
                                                  ByVal IDVozidlo As Integer,
                                                  ByVal DontAddChainedItems As Boolean
                                                  ) As Integer


            ' Holds the row ID. It stays -1 until a matching row is found or a new one is added,
            ' and the outer Catch returns it. A failure after AddRow therefore returns the new
            ' row's ID, while a failed UPDATE returns -1 explicitly.
            Dim _ID As Integer = -1

            Try

                ' NUM_PC is the discounted unit price and NUM_MOC the undiscounted one, both in
                ' the note's base currency. The _Cizi pair holds the same prices in the note's
                ' foreign currency.
                Dim NUM_PC As Double = 0.0 'Inizializace
                Dim NUM_MOC As Double = 0.0 'Inizializace
                Dim NUM_PC_Cizi As Double = 0.0 'Inizializace
                Dim NUM_MOC_Cizi As Double = 0.0 'Inizializace

                ' A zero quantity ends the call with -1 before any row is looked up or added.
                If Mnozstvi = 0 Then
                    'Událo se - raději to ošetřím
                    Return -1
                End If

                ' Base currency, foreign currency and rate of the target delivery note; the
                ' currency branches below compare the price currency against the first two.
                Dim IDMenaVydejka As Integer = DeliveryNote.IDMena(IDVydejka)
                Dim IDMenaVydejkaCizi As Integer = DeliveryNote.IDMenaCizi(IDVydejka)
                Dim KurzVydejka As Double = DeliveryNote.Kurz(IDVydejka)

                ' A zero rate becomes 1 so that the divisions below cannot divide by zero.
                If KurzVydejka = 0.0 Then KurzVydejka = 1.0 'Pojistka
                Dim _dpo As Boolean = Configuration(Of Config.Global.Currencies.Currency).O.RateDivide

                ' A price currency below 1 means "not given" and is treated as the note's base
                ' currency.
                If IDMenaCeny < 1 Then IDMenaCeny = IDMenaVydejka
                ' When a discount is given and both prices are equal, the discounted price is
                ' derived from the retail price. Example: MOC 200 and 10 % give PC 180.
                If SlevaProcenta > 0 And PC = MOC Then PC = MOC - ((MOC / 100) * SlevaProcenta)
                ' When no discount is given but the prices differ, the percentage is derived from
                ' them. Example: MOC 200 and PC 150 give 25. If MOC is 0 it takes the value of PC
                ' and the discount stays 0. A PC above MOC gives a negative percentage, e.g. 100
                ' and 120 give -20.
                If SlevaProcenta = 0 And PC <> MOC Then
                    If MOC = 0 Then
                        MOC = PC
                    Else
                        SlevaProcenta = 100 * (MOC - PC) / MOC
                    End If
                End If

                ' The note has one currency, because its foreign currency equals its base
                ' currency.
                If IDMenaVydejkaCizi = IDMenaVydejka Then

                    ' The prices are already in that currency, so all four values are copied
                    ' unchanged.
                    If IDMenaCeny = IDMenaVydejka Then

                        NUM_PC = PC
                        NUM_MOC = MOC
                        NUM_PC_Cizi = PC
                        NUM_MOC_Cizi = MOC

                    ElseIf IDMenaCeny <> IDMenaVydejka Then

                        ' The price is in a third currency. The buy-price-calculation rate for
                        ' that currency converts it to base, and the note rate then gives the
                        ' foreign value. Example with RateDivide off: PC 10 at rate 25 gives
                        ' NUM_PC 250, and NUM_PC_Cizi = 250 / KurzVydejka.
                        Dim NakupniCenaKurzCizi As Double = Culture.ExRates.ExchangeRate.GetExRate(ExRatePurposes.BuyPriceCalculation, IDMenaCeny, -1).exRate

                        NUM_PC = If(Not _dpo, PC * NakupniCenaKurzCizi, PC / NakupniCenaKurzCizi)
                        NUM_MOC = If(Not _dpo, MOC * NakupniCenaKurzCizi, MOC / NakupniCenaKurzCizi)

                        NUM_PC_Cizi = If(Not _dpo, NUM_PC / KurzVydejka, NUM_PC * KurzVydejka)
                        NUM_MOC_Cizi = If(Not _dpo, NUM_MOC / KurzVydejka, NUM_MOC * KurzVydejka)

                    End If

                Else

                    ' The note has a separate foreign currency and the prices are given in it. The
                    ' base value uses the note rate, and the foreign value is the price as given.
                    ' Example with RateDivide off and Kurz 25: PC 4 gives NUM_PC 100 and
                    ' NUM_PC_Cizi 4.
                    If IDMenaCeny = IDMenaVydejkaCizi Then

                        NUM_PC = If(Not _dpo, PC * KurzVydejka, PC / KurzVydejka)
                        NUM_MOC = If(Not _dpo, MOC * KurzVydejka, MOC / KurzVydejka)
                        NUM_PC_Cizi = PC
                        NUM_MOC_Cizi = MOC

                    ElseIf IDMenaCeny = IDMenaVydejka Then

                        ' The prices are given in the note's base currency, so only the foreign
                        ' values are converted. Example with Kurz 25 and RateDivide off: PC 100
                        ' gives NUM_PC_Cizi 4.
                        NUM_PC = PC
                        NUM_MOC = MOC
                        NUM_PC_Cizi = If(Not _dpo, PC / KurzVydejka, PC * KurzVydejka)
                        NUM_MOC_Cizi = If(Not _dpo, MOC / KurzVydejka, MOC * KurzVydejka)

                    Else

                        ' The prices are in neither of the note's currencies. They are converted
                        ' to base with the buy-price rate, then to the note's foreign currency
                        ' with the note rate, as in the single-currency branch.
                        Dim NakupniCenaKurzCizi As Double = Culture.ExRates.ExchangeRate.GetExRate(ExRatePurposes.BuyPriceCalculation, IDMenaCeny, -1).exRate

                        NUM_PC = If(Not _dpo, PC * NakupniCenaKurzCizi, PC / NakupniCenaKurzCizi)
                        NUM_MOC = If(Not _dpo, MOC * NakupniCenaKurzCizi, MOC / NakupniCenaKurzCizi)

                        NUM_PC_Cizi = If(Not _dpo, NUM_PC / KurzVydejka, NUM_PC * KurzVydejka)
                        NUM_MOC_Cizi = If(Not _dpo, NUM_MOC / KurzVydejka, NUM_MOC * KurzVydejka)

                    End If

                End If

                Using cmd As New SQLCommand

                    ' A child item, such as a surcharge, is looked up by parent item and product.
                    ' If one exists, its ID is returned at once with no columns updated, so
                    ' repeated calls for the same parent and product do not add a second row.
                    If IDParentItem > 0 Then
                        cmd.CommandText = "SELECT ID FROM DOKLADY_Polozky with (nolock) WHERE ID_PolozkaZdroj=" & IDParentItem & " AND ID_Produkt=" & IDProdukt & "  "
                        _ID = cmd.ScalarInt32(0)
                    End If
                    If _ID > 0 Then Return _ID

                    ' Reserves an empty row; every column is filled by the single UPDATE below. If
                    ' that UPDATE fails, the function returns -1, while the added row stays in the
                    ' table.
                    _ID = CInt(Database.Table.AddRow("DOKLADY_Polozky"))

                    'Získání ID dokladu pro druhou prodejní cenu pro podřízené objednávky.
                    '#15026 - Nutno doplnit protistranu  doklad 2 u vráceného zboží
                    Dim IDDoklad2 As Integer = -1

                    ' #9801
                    If IDOriginItem > 0 Then

                        ' For an item derived from an earlier item, the second document ID comes
                        ' from that item's document. The unit of measure is also taken from it
                        ' when none was passed (negative value).
                        IDDoklad2 = InvoiceItem.IDDocument(IDOriginItem)

                        If IDMJednotka < 0 Then
                            IDMJednotka = Documents.Invoices.Issued.InvoiceItem.IDMernaJednotka(IDOriginItem)
                        End If

                    End If

                    ' Negate forces the quantity and all four prices to be negative, regardless of
                    ' the signs they arrived with.
                    If Negate Then
                        Mnozstvi = Math.Abs(Mnozstvi) * -1

                        NUM_PC = Math.Abs(NUM_PC) * -1
                        NUM_MOC = Math.Abs(NUM_MOC) * -1
                        NUM_PC_Cizi = Math.Abs(NUM_PC_Cizi) * -1
                        NUM_MOC_Cizi = Math.Abs(NUM_MOC_Cizi) * -1
                    End If

                    ' The note's cost centre selects which VAT rate of the product's catalog item
                    ' applies.
                    Dim _idstredisko As Integer = DeliveryNote.IDStredisko(IDVydejka)

                    Dim _vat As VATRate = CatalogItem.VAT(CatalogItemProduct.IDCatalogItem(IDProdukt), _idstredisko)

                    ' Under the Czech country model the prices are left unrounded at this point.
                    ' Every other model rounds all four prices to the configured currency digits
                    ' before VAT is computed.
                    Select Case Config.Configuration(Of Config.Global.Localization.CountryOptions).O.DocumentsCountryModel
                        Case ElvaLia.Culture.CountryModels.CzechRepublic

                        Case Else

                            NUM_PC = Math.Round(NUM_PC, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            NUM_MOC = Math.Round(NUM_MOC, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            NUM_PC_Cizi = Math.Round(NUM_PC_Cizi, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            NUM_MOC_Cizi = Math.Round(NUM_MOC_Cizi, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)

                    End Select

                    ' A return line (negative quantity) with no seller given inherits the seller
                    ' stored on its original item row.
                    If IDProdejce < 1 And Mnozstvi < 0 And IDOriginItem > 0 Then
                        IDProdejce = DeliveryNoteItem.IDProdejce(IDOriginItem)
                    End If

                    ' The tabs and line breaks only lay out the SQL text; they do not change the
                    ' statement.
                    Dim sql As String = ""
                    sql &= vbNewLine
                    sql &= vbTab & "UPDATE" & vbTab & vbTab & "DOKLADY_Polozky " & vbNewLine
                    sql &= vbTab & "SET" & vbTab & vbTab & vbTab & vbNewLine
                    ' The item is typed as goods. The delivery note ID goes into ID_Prijemka,
                    ' while ID_Doklad and ID_DodaciList are set to -1.
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Typ=" & CInt(ElvaLia.Documents.DocumentItemType.Zbozi) & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Prijemka=" & IDVydejka & ", " & vbNewLine
                    ' With ID_Doklad at -1, a later UpdateCastka_Vydej takes its rate from this
                    ' delivery note through ID_Prijemka.
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Doklad=" & -1 & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Doklad_2=" & IDDoklad2 & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_DodaciList=" & -1 & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Produkt=" & IDProdukt & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_SkladKarta=" & IDSkladKarta & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_DruhPohybu=" & CInt(Documents.DruhPohybu.Vydej) & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_MJednotka=" & IDMJednotka & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Vyrobek=" & IDVyrobek & ", " & vbNewLine
                    ' ID_PolozkaZdroj records the parent item; this is the column the duplicate
                    ' lookup above matches on.
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_PolozkaZdroj = " & IDParentItem & " , " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_Vozidlo = " & IDVozidlo & " , " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "ID_OriginItem=" & IDOriginItem & ", " & vbNewLine

                    ' #5423 - Export položek, reklamací a vratek - prodejek
                    sql &= vbTab & vbTab & vbTab & vbTab & If(IDReklamace > 0, " ID_Reklamace=" & IDReklamace & ", ", "") & " " & vbNewLine
                    ' These links are written only when positive. Otherwise the columns keep
                    ' whatever AddRow left in them.
                    sql &= vbTab & vbTab & vbTab & vbTab & If(IDVratka > 0, " ID_Vratka=" & IDVratka & ", ", "") & " " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & If(IDVratkaPolozka > 0, " ID_VratkaPolozka=" & IDVratkaPolozka & ", ", "") & " " & vbNewLine

                    ' The quantity is stored with its sign. A negative value here is what
                    ' UpdateCastka_Vydej later detects as a negated row.
                    sql &= vbTab & vbTab & vbTab & vbTab & "Mnozstvi_Vydej=" & Mnozstvi.ToSQLFormat & ", " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "Cizi_Nazev='' , " & vbNewLine
                    sql &= vbTab & vbTab & vbTab & vbTab & "Cizi_Kod='', " & vbNewLine
                    ' The outgoing cost price is written only for negated lines. The fragment ends
                    ' in a space, so the price columns continue on the same SQL line.
                    sql &= vbTab & vbTab & vbTab & vbTab & If(Negate, " Cena_MJ_Nakupni=" & CenaVydejni.ToSQLFormat & ", ", "") & " "
                    ' From here on the quantity is positive and the prices negative, the same
                    ' convention UpdateCastka_Vydej uses, so every total written below is negative
                    ' for a return.
                    If Mnozstvi < 0 Then
                        Mnozstvi = Math.Abs(Mnozstvi)
                        NUM_PC = Math.Abs(NUM_PC) * -1
                        NUM_MOC = Math.Abs(NUM_MOC) * -1
                        NUM_PC_Cizi = Math.Abs(NUM_PC_Cizi) * -1
                        NUM_MOC_Cizi = Math.Abs(NUM_MOC_Cizi) * -1
                    End If

                    Dim DPHCastka As Double = 0.0
                    Dim DPHCastkaCelkem As Double = 0.0
                    Dim DPHCastka_Cizi As Double = 0.0
                    Dim DPHCastkaCelkem_Cizi As Double = 0.0

                    ' Under the Czech model, VAT is computed separately for the unit price and for
                    ' the line total, and each is rounded. Other models round the unit VAT and
                    ' multiply it by the quantity, so the two models can differ by rounding on the
                    ' total.
                    Select Case Config.Configuration(Of Config.Global.Localization.CountryOptions).O.DocumentsCountryModel
                        Case ElvaLia.Culture.CountryModels.CzechRepublic

                            DPHCastka = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            DPHCastkaCelkem = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC * Mnozstvi, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            DPHCastka_Cizi = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC_Cizi, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            DPHCastkaCelkem_Cizi = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC_Cizi * Mnozstvi, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)

                        Case Else

                            DPHCastka = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            DPHCastkaCelkem = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits) * Mnozstvi
                            DPHCastka_Cizi = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC_Cizi, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                            DPHCastkaCelkem_Cizi = Math.Round(NUMERIC_DPH_Vypocet(NUM_PC_Cizi, CInt(_vat.Sazba)).DPHCastka, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits) * Mnozstvi

                    End Select

                    If Mnozstvi < 0 Then
                        DPHCastka = Math.Abs(DPHCastka) * -1
                        DPHCastkaCelkem = Math.Abs(DPHCastkaCelkem) * -1
                        DPHCastka_Cizi = Math.Abs(DPHCastka_Cizi) * -1
                        DPHCastkaCelkem_Cizi = Math.Abs(DPHCastkaCelkem_Cizi) * -1
                    End If

                    ' Cena_MJ takes the undiscounted price and Cena_MJ_PoSleve the discounted one.
                    ' The quantity is already positive here, so Math.Abs leaves it unchanged.
                    sql &= "Cena_MJ = " & NUM_MOC.ToSQLFormat & ", "
                    sql &= "Cena_MJ_Cizi = " & NUM_MOC_Cizi.ToSQLFormat & ", "
                    sql &= "Cena_Celkem = " & (NUM_MOC * Math.Abs(Mnozstvi)).ToSQLFormat & ", "
                    sql &= "Cena_Celkem_Cizi = " & (NUM_MOC_Cizi * Math.Abs(Mnozstvi)).ToSQLFormat & ", "
                    ' BezDPH writes 0 into the VAT amount columns and, further down, into
                    ' DPHSazba.
                    sql &= "Cena_MJ_DPH = " & If(Not BezDPH, DPHCastka, 0).ToSQLFormat & ", "
                    sql &= "Cena_Celkem_DPH = " & If(Not BezDPH, DPHCastkaCelkem, 0).ToSQLFormat & ", "
                    sql &= "Cena_Celkem_DPH_Cizi=" & If(Not BezDPH, DPHCastkaCelkem_Cizi, 0).ToSQLFormat & ", "
                    sql &= "Cena_MJ_PoSleve = " & NUM_PC.ToSQLFormat & ", "
                    sql &= "Cena_MJ_PoSleve_Cizi=" & NUM_PC_Cizi.ToSQLFormat & ", "
                    sql &= "Cena_Celkem_PoSleve = " & (NUM_PC * Math.Abs(Mnozstvi)).ToSQLFormat & ", "
                    sql &= "Cena_Celkem_PoSleve_Cizi=" & (NUM_PC_Cizi * Math.Abs(Mnozstvi)).ToSQLFormat & ", "
                    sql &= "Sleva_Procenta = " & SlevaProcenta.ToSQLFormat & ", "
                    ' With a positive discount, the discount amount uses the absolute price gap,
                    ' so it stays positive even for negative prices. Example: -200 and -180 at
                    ' quantity 2 give 40. Otherwise it uses the signed gap.
                    sql &= "Sleva_Castka = " & ((If(SlevaProcenta > 0, Math.Abs(NUM_MOC - NUM_PC), NUM_MOC - NUM_PC) * Math.Abs(Mnozstvi))).ToSQLFormat & ", "
                    sql &= "Sleva_Castka_Cizi=" & ((If(SlevaProcenta > 0, Math.Abs(NUM_MOC_Cizi - NUM_PC_Cizi), NUM_MOC_Cizi - NUM_PC_Cizi) * Math.Abs(Mnozstvi))).ToSQLFormat & ", "
                    ' The row always stores the delivery note's rate, including when the prices
                    ' came in a third currency.
                    sql &= "Kurz=" & KurzVydejka.ToSQLFormat & ", "
                    sql &= vbTab & vbTab & vbTab & "DPHSazba=" & (If(Not BezDPH, _vat.Sazba, 0)).ToSQLFormat & ", "
                    ' Without VAT, a fixed VAT-rate ID is written instead of the catalog item's
                    ' rate ID.
                    sql &= "           ID_DPH=" & If(Not BezDPH, _vat.IDSazba, 15938) & ", "
                    ' Goods lines are always marked for stock movement. Whether the movement is
                    ' already done follows Zpracovat.
                    sql &= "           PrijmoutNaSklad=" & 1 & ", "
                    sql &= "           PrijmutoNaSklad=" & If(Zpracovat, 1, 0) & ", "
                    sql &= "           Je_Zaokrouhleni=" & 0 & ", "
                    sql &= "           ID_Objednavka=" & IDObjednavka & ", "
                    sql &= "           ID_Pripad=" & IDPripad & ", "
                    sql &= "           ID_Objednavka_Polozka=" & IDObjednavkaPolozka & ", "
                    sql &= "           ID_Prodejce=" & IDProdejce & ", "
                    ' Warranty and expiry dates are cleared on every new goods line.
                    sql &= "           WarrantyTo = NULL, "
                    sql &= "           ExpirationTo = NULL "
                    sql &= "            "
                    sql &= "WHERE       ID=" & _ID

                    Try

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery(5) 'každá položka / 5

                    Catch ex As Exception
                        ' Builds a Czech log message naming the product code and brand. For a
                        ' child item, it also names the parent's product, found through the
                        ' invoice-item lookup.
                        Dim errText As String = ""
                        If IDParentItem > 0 Then
                            errText &= "Příplatek " & CatalogItemBase.Code(CatalogItemProduct.IDCatalogItem(IDProdukt)) & " " & CatalogItem.BrandName(CatalogItemProduct.IDCatalogItem(IDProdukt)) & " " & vbNewLine
                            errText &= "k produktu " & CatalogItemBase.Code(CatalogItemProduct.IDCatalogItem(Documents.Invoices.Issued.InvoiceItem.IDCatalogItemProduct(IDParentItem))) & " " & CatalogItem.BrandName(CatalogItemProduct.IDCatalogItem(Documents.Invoices.Issued.InvoiceItem.IDCatalogItemProduct(IDParentItem))) & " "
                        Else
                            errText &= "Produkt " & CatalogItemBase.Code(CatalogItemProduct.IDCatalogItem(IDProdukt)) & " " & CatalogItem.BrandName(CatalogItemProduct.IDCatalogItem(IDProdukt)) & " "
                        End If
                        errText &= "nebyl přidán do dodacího listu"

                        ' After logging, -1 is returned, so chained items, price-action closing
                        ' and points handling are all skipped for this line.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod, errText, False)

                        Return -1
                    End Try

                End Using

                'Vložení provázaných položek
                If IDPrevod = -1 And Not DontAddChainedItems Then
                    ' Linked items are added only when the line does not come from a transfer
                    ' (IDPrevod exactly -1) and the caller has not suppressed them. The new line's
                    ' ID is passed as their parent.
                    DeliveryNote.AddChainedItem(CSI, IDVydejka, _ID, Zpracovat, Nothing)
                End If

                If Zpracovat Then
                    ' For a processed line, open price-action items are closed for the product in
                    ' the store that owns the stock card.
                    CenoveAkce.CloseActionItems(IDProdukt, WhsCard.IDSklad(IDSkladKarta))
                End If

                ' Used points are moved from the order item onto the new line for the note's
                ' customer. Both operands of And are evaluated, so PurchaseByPointsOrder is called
                ' even for a non-positive order item ID.
                If Points.PurchaseByPointsOrder(IDObjednavkaPolozka) > 0 And IDObjednavkaPolozka > 0 Then
                    Points.UpdateUsedPointsFromOrder(IDObjednavkaPolozka, _ID, DeliveryNote.IDOdberatel(IDVydejka))
                End If

                Return _ID

            Catch ex As Exception
                ' An unexpected error returns _ID as it stands: -1 before the row exists, the new
                ' row's ID after.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return _ID
            End Try

        End Function


        ''' <summary>
        ''' Creates or refreshes a service line on the delivery note. The price comes from a Price
        ''' built for the service, customer and recipient, unless HasDifferentPrice supplies the
        ''' prices. The function returns the row ID, or -1 after a logged failure.
        ''' </summary>
        Public Shared Function CreateItemService(
            ByVal IDVydejka As Integer,
            ByVal IDSluzba As Integer,
            ByVal IDParentItem As Integer,
            ByVal Mnozstvi As Double,
            ByVal Negate As Boolean,
            ByVal HasDifferentPrice As Boolean,
            ByVal MOC As Double, 'original retail price
            ByVal PC As Double, 'original pult price
            ByVal IDMenaCeny As Integer,
            ByVal SlevaProcenta As Double,
            ByVal IDOrder As Integer,
            ByVal IDOrderItem As Integer
        ) As Integer


            Using cmd As New SQLCommand

                Try

                    Dim _ID As Integer = -1
                    ' The note rate is used both for the _Cizi columns and, when the prices are in
                    ' the note's foreign currency, for converting them to base. A zero rate
                    ' becomes 1.
                    Dim _kurz As Double = DeliveryNote.Kurz(IDVydejka)
                    If _kurz = 0.0 Then _kurz = 1.0
                    Dim _dpo As Boolean = Configuration(Of Config.Global.Currencies.Currency).O.RateDivide

                    ' An existing child row for the same parent and service is reused; ScalarInt32
                    ' yields 0 when none exists, and that becomes -1. Unlike CreateItem, a reused
                    ' row is overwritten with fresh values rather than returned as is.
                    If IDParentItem > 0 Then
                        cmd.CommandText = "SELECT ID FROM DOKLADY_Polozky with (nolock) WHERE ID_PolozkaZdroj=" & IDParentItem & " AND ID_Produkt=" & IDSluzba
                        _ID = cmd.ScalarInt32(0)
                        If _ID = 0 Then _ID = -1
                    End If

                    ' The customer and recipient of the note are the inputs, besides the service,
                    ' from which the Price object computes the service price.
                    Dim IDOdberatel As Integer = DeliveryNote.IDOdberatel(IDVydejka)
                    Dim IDPrijemce As Integer = DeliveryNote.IDPrijemce(IDVydejka)

                    Dim _idstredisko As Integer = DeliveryNote.IDStredisko(IDVydejka)

                    ' The VAT rate is looked up with the service ID and the note's cost centre.
                    Dim _vat As VATRate = CatalogItem.VAT(IDSluzba, _idstredisko)

                    Dim newPrice As Price = New Price(
                        New PriceParams(
                            IDSluzba,
                            IDOdberatel,
                            IDPrijemce
                        )
                    )
                    ' Given prices replace the computed ones. They are converted to base when
                    ' their currency is set and differs from the note's base, using the note rate
                    ' for the note's foreign currency and the buy-price rate otherwise. Example
                    ' with RateDivide off and rate 25: MOC 4 becomes 100.
                    If HasDifferentPrice Then
                        Dim IDMenaVydejka As Integer = DeliveryNote.IDMena(IDVydejka)
                        If IDMenaCeny > 0 AndAlso IDMenaCeny <> IDMenaVydejka Then
                            Dim _kurzCeny As Double = If(IDMenaCeny = DeliveryNote.IDMenaCizi(IDVydejka), _kurz, Culture.ExRates.ExchangeRate.GetExRate(ExRatePurposes.BuyPriceCalculation, IDMenaCeny, -1).exRate)
                            MOC = If(Not _dpo, MOC * _kurzCeny, MOC / _kurzCeny)
                            PC = If(Not _dpo, PC * _kurzCeny, PC / _kurzCeny)
                        End If
                        newPrice.RetailPrice = Math.Round(MOC, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits) 'cenu za MJ s dphs
                        newPrice.CustomerPrice = Math.Round(PC, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits) 'cenu za MJ s dph po sleve při nákupu
                        ' The discount percentage is stored as passed; it is not derived from the
                        ' two prices.
                        newPrice.DiscountPercent = SlevaProcenta
                    End If

                    If Negate Then Mnozstvi = Math.Abs(Mnozstvi) * -1

                    ' VAT is computed here, from the customer price before rounding below. For a
                    ' negative quantity it is computed again after the sign change.
                    Dim dph As structure_DPH = NUMERIC_DPH_Vypocet(newPrice.CustomerPrice, CInt(_vat.Sazba))
                    ' Services are always stored in the base unit of measure of their catalog
                    ' card.
                    Dim _mernaJednotkaZakladni As Integer = CatalogItemService.MernaJednotka_Zakladni(IDSluzba)

                    ' A new row is reserved only when no reusable row was found.
                    If _ID < 1 Then
                        _ID = CInt(Database.Table.AddRow("DOKLADY_Polozky"))
                    End If

                    Dim sql As String
                    sql = ""
                    sql &= "UPDATE  DOKLADY_Polozky "
                    sql &= "SET "
                    sql &= "ID_Produkt = " & IDSluzba & ", "
                    sql &= "ID_Prijemka = " & IDVydejka & ", "
                    sql &= "ID_DruhPohybu = " & CInt(Documents.DruhPohybu.Vydej) & ", "
                    sql &= "ID_MJednotka = " & _mernaJednotkaZakladni & ", "
                    sql &= "ID_DPH = " & _vat.IDSazba & ", "
                    sql &= "ID_PolozkaZdroj = " & IDParentItem & " , "
                    ' The quantity is stored with its sign before the sign convention below is
                    ' applied.
                    sql &= "Mnozstvi_Vydej = " & Mnozstvi.ToSQLFormat & " ,  "
                    ' A negative line gets negative prices, its VAT recomputed from the negated
                    ' customer price, and a positive quantity, so every total below is negative.
                    If Mnozstvi < 0 Then
                        newPrice.RetailPrice = Math.Abs(newPrice.RetailPrice) * -1
                        newPrice.CustomerPrice = Math.Abs(newPrice.CustomerPrice) * -1
                        dph = NUMERIC_DPH_Vypocet(newPrice.CustomerPrice, CInt(_vat.Sazba))
                        Mnozstvi = Math.Abs(Mnozstvi)
                    End If
                    ' Rounding to the configured currency digits happens after VAT was computed,
                    ' so the VAT amount comes from the unrounded customer price.
                    newPrice.RetailPrice = Math.Round(newPrice.RetailPrice, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                    newPrice.CustomerPrice = Math.Round(newPrice.CustomerPrice, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)

                    ' The two branches differ only in how _Cizi values follow from base values:
                    ' divided by Kurz when RateDivide is off, multiplied when it is on.
                    If Not _dpo Then
                        sql &= "Cena_MJ = " & newPrice.RetailPrice.ToSQLFormat & ", "
                        sql &= "Cena_MJ_Cizi = " & (newPrice.RetailPrice / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem = " & (newPrice.RetailPrice * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_Cizi = " & ((newPrice.RetailPrice * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_MJ_DPH = " & dph.DPHCastka.ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH = " & (dph.DPHCastka * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH_Cizi=" & ((dph.DPHCastka * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve = " & newPrice.CustomerPrice.ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve_Cizi=" & (newPrice.CustomerPrice / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve = " & ((newPrice.CustomerPrice * Mnozstvi)).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve_Cizi=" & ((newPrice.CustomerPrice * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        sql &= "Sleva_Procenta = " & newPrice.DiscountPercent.ToSQLFormat & ", "
                        ' The discount amount is the signed gap between the retail and customer
                        ' prices, times the quantity.
                        sql &= "Sleva_Castka = " & ((newPrice.RetailPrice - newPrice.CustomerPrice) * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Sleva_Castka_Cizi=" & (((newPrice.RetailPrice - newPrice.CustomerPrice) * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        sql &= "Kurz=" & _kurz.ToSQLFormat & ", "
                    Else
                        sql &= "Cena_MJ = " & newPrice.RetailPrice.ToSQLFormat & ", "
                        sql &= "Cena_MJ_Cizi = " & (newPrice.RetailPrice * _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem = " & (newPrice.RetailPrice * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_Cizi = " & (((newPrice.RetailPrice * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        sql &= "Cena_MJ_DPH = " & dph.DPHCastka.ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH = " & (dph.DPHCastka * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH_Cizi=" & (((dph.DPHCastka * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve = " & newPrice.CustomerPrice.ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve_Cizi=" & (newPrice.CustomerPrice * _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve = " & ((newPrice.CustomerPrice * Mnozstvi)).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve_Cizi=" & (((newPrice.CustomerPrice * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        sql &= "Sleva_Procenta = " & newPrice.DiscountPercent.ToSQLFormat & ", "
                        sql &= "Sleva_Castka = " & ((newPrice.RetailPrice - newPrice.CustomerPrice) * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Sleva_Castka_Cizi=" & (((newPrice.RetailPrice - newPrice.CustomerPrice) * Mnozstvi) * _kurz).ToSQLFormat & ", "
                        sql &= "Kurz=" & _kurz.ToSQLFormat & ", "
                    End If

                    ' Services never move stock, so both stock flags are 0.
                    sql &= "PrijmoutNaSklad=0 , "
                    sql &= "PrijmutoNaSklad=0 , "
                    sql &= "ID_Objednavka=" & IDOrder & ", "
                    sql &= "ID_Objednavka_Polozka=" & IDOrderItem & ", "
                    sql &= "Poznamka = '' , "
                    sql &= "DPHSazba = " & _vat.Sazba.ToSQLFormat & ", "
                    ' The line gets a zero purchase price, no rounding flag, the service item type
                    ' and no case link.
                    sql &= "Cena_MJ_Nakupni = 0.0, "
                    sql &= "Je_Zaokrouhleni = 0, "
                    sql &= "ID_Typ = " & CInt(ElvaLia.Documents.DocumentItemType.Sluzba) & ", "
                    sql &= "ID_Pripad = -1 "
                    sql &= "WHERE      ID=" & _ID
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    Return _ID

                Catch ex As Exception
                    ' Any failure is logged and reported as -1. A row reserved before the failure
                    ' stays in the table.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try

            End Using

        End Function

        ''' <summary>
        ''' Creates or refreshes a free-text line, such as a fee, that has no product and no unit.
        ''' Its text goes to Nazev_2 and its single price serves as both the undiscounted and the
        ''' discounted price. The function returns the row ID, or -1 after a logged failure.
        ''' </summary>
        Public Shared Function CreateItemOutText(ByVal IDVydejka As Integer,
                                                 ByVal Text As String,
                                                 ByVal Mnozstvi As Double,
                                                 ByVal CenaMJ As Double,
                                                 ByVal BezDPH As Boolean,
                                                 ByVal IDParentItem As Integer,
                                                 ByVal IDParentItemIDProdukt As Integer,
                                                 ByVal IDOrder As Integer,
                                                 ByVal IDOrderItem As Integer,
                                                 ByVal IDDPH As Integer
                                                ) As Integer

            Using cmd As New SQLCommand

                Dim _ID As Integer = -1

                ' The note rate is read before the Try block, so a failure there is not caught by
                ' this method's handler.
                Dim _kurz As Double = DeliveryNote.Kurz(IDVydejka)
                If _kurz = 0.0 Then _kurz = 1.0
                Dim _dpo As Boolean = Configuration(Of Config.Global.Currencies.Currency).O.RateDivide

                Try

                    ' A fee is matched on note, parent item and the same text, passed through
                    ' CorrectSQLString with 80 as for storing. A match is overwritten rather than
                    ' duplicated.
                    If IDParentItem > 0 Then
                        'najdu položku obsahující shodný poplatek pro shodnou položku
                        cmd.CommandText = "SELECT ID FROM DOKLADY_Polozky with (nolock) WHERE ID_Prijemka=" & IDVydejka & " AND ID_PolozkaZdroj=" & IDParentItem & " AND Nazev_2='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Text, 80) & "' "
                        _ID = cmd.ScalarInt32(0)
                    End If

                    If _ID < 1 Then
                        _ID = CInt(Database.Table.AddRow("DOKLADY_Polozky"))
                    End If

                    Dim _idstredisko As Integer = DeliveryNote.IDStredisko(IDVydejka)

                    Dim dphP As Double = 0.0

                    ' VAT rule: an explicit VAT ID gives its rate for the note's cost centre, and
                    ' -1 selects the configured service-card rate. BezDPH looks up the ID whose
                    ' rate is 0.0 and uses rate 0.
                    If Not BezDPH Then
                        If Not IDDPH = -1 Then
                            dphP = VATRate.GetDPHValue(IDDPH, _idstredisko)
                        Else
                            IDDPH = Configuration(Of Config.Global.Products.General).O.KartaSluzbyDPHSazba
                            dphP = VATRate.GetDPHValue(Configuration(Of Config.Global.Products.General).O.KartaSluzbyDPHSazba, _idstredisko)
                        End If
                    Else
                        IDDPH = VATRate.GetDPHIDByValue(0.0, _idstredisko)
                        dphP = 0.0
                    End If

                    ' VAT is computed from the price before rounding below, and again after the
                    ' sign change for a negative quantity. CInt rounds a fractional rate to a
                    ' whole number, with halves going to even.
                    Dim dph As structure_DPH = NUMERIC_DPH_Vypocet(CenaMJ, CInt(dphP))

                    Dim sql As String = ""
                    sql &= "UPDATE  DOKLADY_Polozky "
                    sql &= "SET "
                    sql &= "ID_Produkt = " & -1 & ", "
                    sql &= "ID_Prijemka = " & IDVydejka & ", "
                    sql &= "ID_DruhPohybu = " & CInt(Documents.DruhPohybu.Vydej) & ", "
                    sql &= "ID_MJednotka = " & -1 & ", "
                    ' The parent item's product ID is stored in ID_ASTKarta, while ID_Produkt
                    ' stays -1.
                    sql &= "ID_ASTKarta = " & IDParentItemIDProdukt & " , "
                    sql &= "ID_PolozkaZdroj = " & IDParentItem & " , "
                    sql &= "ID_DPH = " & IDDPH & ", "
                    sql &= "Nazev_2='" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Text, 80) & "' , "
                    sql &= "Mnozstvi_Vydej = " & Mnozstvi.ToSQLFormat & " ,  "

                    ' For a negative quantity, the price becomes negative and the quantity
                    ' positive, and the VAT is recomputed from the negated price.
                    If Mnozstvi < 0 Then
                        CenaMJ = Math.Abs(CenaMJ) * -1
                        dph = NUMERIC_DPH_Vypocet(CenaMJ, CInt(dphP))
                        Mnozstvi = Math.Abs(Mnozstvi)
                    End If

                    ' The price is rounded to the configured currency digits only after VAT was
                    ' computed.
                    CenaMJ = Math.Round(CenaMJ, Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)

                    ' When RateDivide is off, _Cizi values are the base values divided by Kurz;
                    ' the Else branch multiplies them instead.
                    If Not _dpo Then
                        sql &= "Cena_MJ = " & CenaMJ.ToSQLFormat & ", "
                        sql &= "Cena_MJ_Cizi = " & (CenaMJ / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem = " & ((CenaMJ * Mnozstvi)).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_Cizi = " & ((CenaMJ * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_MJ_DPH = " & (dph.DPHCastka).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH = " & (dph.DPHCastka * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH_Cizi=" & ((dph.DPHCastka * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve = " & CenaMJ.ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve_Cizi=" & (CenaMJ / _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve = " & ((CenaMJ * Mnozstvi)).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve_Cizi=" & ((CenaMJ * Mnozstvi) / _kurz).ToSQLFormat & ", "
                        ' Text lines carry no discount, so the percentage and both discount
                        ' amounts are 0.
                        sql &= "Sleva_Procenta = " & CDbl(0).ToSQLFormat & ", "
                        sql &= "Sleva_Castka = " & CDbl(0).ToSQLFormat & ", "
                        sql &= "Sleva_Castka_Cizi=" & CDbl(0).ToSQLFormat & ", "
                        sql &= "Kurz=" & _kurz.ToSQLFormat & ", "
                    Else
                        sql &= "Cena_MJ = " & CenaMJ.ToSQLFormat & ", "
                        sql &= "Cena_MJ_Cizi = " & (CenaMJ * _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem = " & ((CenaMJ * Mnozstvi)).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_Cizi = " & (((CenaMJ * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        sql &= "Cena_MJ_DPH = " & (dph.DPHCastka).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH = " & (dph.DPHCastka * Mnozstvi).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_DPH_Cizi=" & (((dph.DPHCastka * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve = " & CenaMJ.ToSQLFormat & ", "
                        sql &= "Cena_MJ_PoSleve_Cizi=" & (CenaMJ * _kurz).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve = " & ((CenaMJ * Mnozstvi)).ToSQLFormat & ", "
                        sql &= "Cena_Celkem_PoSleve_Cizi=" & (((CenaMJ * Mnozstvi) * _kurz)).ToSQLFormat & ", "
                        sql &= "Sleva_Procenta = " & CDbl(0).ToSQLFormat & ", "
                        sql &= "Sleva_Castka = " & CDbl(0).ToSQLFormat & ", "
                        sql &= "Sleva_Castka_Cizi=" & CDbl(0).ToSQLFormat & ", "
                        sql &= "Kurz=" & _kurz.ToSQLFormat & ", "
                    End If

                    ' Like services, text lines do not move stock.
                    sql &= "PrijmoutNaSklad=0 , "
                    sql &= "PrijmutoNaSklad=0 , "
                    sql &= "ID_Objednavka=" & IDOrder & ", "
                    sql &= "ID_Objednavka_Polozka=" & IDOrderItem & ", "
                    sql &= "Poznamka = '' , "
                    ' The stored VAT rate is the rate chosen above: 0 for BezDPH, otherwise the
                    ' looked-up value.
                    sql &= "DPHSazba = " & dphP.ToSQLFormat & ", "
                    sql &= "Cena_MJ_Nakupni = 0.0, "
                    sql &= "Je_Zaokrouhleni = 0, "
                    ' The line is typed as "other" rather than goods or service.
                    sql &= "ID_Typ = " & CInt(ElvaLia.Documents.DocumentItemType.Ostatni) & ", "
                    sql &= "ID_Pripad = -1 "
                    sql &= "WHERE      ID=" & _ID
                    cmd.CommandText = sql

                    cmd.ExecuteNonQuery()

                    Return _ID

                Catch ex As Exception
                    ' Any failure inside the Try block is logged and reported as -1.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try

            End Using

        End Function

#End Region

        ''' <summary>
        ''' Declares no members.
        ''' </summary>
        Public Class CreateParams

        End Class

        Public Class CreateResult
            ''' <summary>
            ''' Starts at -1, the same "no row" value the creation functions return.
            ''' </summary>
            Public Property ID As Integer = -1
        End Class

        ''' <summary>
        ''' Declares no members.
        ''' </summary>
        Public Class LoadParams

        End Class

    End Class

End Namespace
