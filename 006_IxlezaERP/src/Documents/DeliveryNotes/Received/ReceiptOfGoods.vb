Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.DeliveryNotes.Received

    ''' <summary>
    ''' Received delivery note (příjemka): a DOKLADY_Prijemky row of type Prijem, the supplier in
    ''' ID_Dodavatel, its lines in DOKLADY_Polozky.
    ''' </summary>
    Public Class ReceiptOfGoods
        Inherits DeliveryNote(Of ReceiptOfGoods, ReceiptOfGoodsAmount, ReceiptOfGoodsItem)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

        ''' <summary>
        ''' This library holds no print form for a receipt; reading this property always throws.
        ''' </summary>
        Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        ''' <summary>
        ''' Příjemka - ID dodavatele. Reads return -1 when no value is found.
        ''' </summary>
        Public Shared Property IDDodavatel(ByVal ID As Integer) As Integer
            Get
                Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Dodavatel", -1, False)
            End Get
            Set(ByVal value As Integer)
                ' The default passed here (0) differs from the getter's -1; the value written is
                ' the one assigned.
                Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Dodavatel", 0, False) = value
            End Set
        End Property

        ''' <summary>
        ''' Creates the header of a receipt from IDDodavatel into the session's warehouse and branch,
        ''' numbered from the SD_Prijemka series, and returns its ID, or -1 when the series gives no
        ''' number or the write fails.
        ''' </summary>
        Public Shared Function Create(ByVal CSI As Session, ByVal IDDodavatel As Integer, ByVal IDObjednavka As Integer, ByVal IDDruhPrijmu As DruhPrijmu, ByVal Datum As Date) As Integer
            Try
                Using q As New SQLCommand
                    ' The number is taken before any row exists: if the SD_Prijemka series yields
                    ' no valid number, the method returns -1 without touching DOKLADY_Prijemky.
                    ' The series is asked with the supplier ID.
                    Dim Cislo As Serie = Series.GetFinal(CSI, SeriesDocuments.SD_Prijemka, IDDodavatel)
                    If Not Cislo.Valid Then Return -1

                    ' AddRow creates the row and yields its ID; all column values are then written
                    ' by the single UPDATE below, keyed on that ID.
                    Dim ID As Integer = CInt(Database.Table.AddRow("DOKLADY_Prijemky"))
                    ' The supplier's currency becomes ID_Mena_Cizi, while ID_Mena is always the
                    ' home currency from Culture.Currency.Info.
                    Dim IDMena As Integer = CInt(Partners.Partner.IDCurrency(IDDodavatel))
                    ' The BuyInvoice rate for the supplier's currency is stored in Kurz;
                    ' CreateItem later reads that same column to derive the foreign prices of
                    ' every line added to this receipt.
                    Dim Kurz As Double = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.BuyInvoice, IDMena, IDDodavatel).exRate

                    ' Every value goes in as a named parameter. Je_Interni=0, ID_Doklad=-1 and
                    ' ID_DruhVydeje=-1 are fixed on every new receipt. Warehouse and branch come
                    ' from CSI, but ID_Uzivatel comes from the shared Session.Info.User.
                    q.CommandText = "UPDATE DOKLADY_Prijemky SET ID_Typ=" & q.AddParameter("ID_Typ", SqlDbType.Int, CInt(DruhPohybu.Prijem)) &
                        ", Je_Interni=0" &
                        ", Cislo=" & q.AddParameter("Cislo", SqlDbType.NVarChar, Cislo.Number) &
                        ", ID_Doklad=-1" &
                        ", ID_DruhPrijmu=" & q.AddParameter("ID_DruhPrijmu", SqlDbType.Int, CInt(IDDruhPrijmu)) &
                        ", ID_DruhVydeje=-1" &
                        ", ID_Sklad=" & q.AddParameter("ID_Sklad", SqlDbType.Int, CSI.IDSklad) &
                        ", ID_Stredisko=" & q.AddParameter("ID_Stredisko", SqlDbType.Int, CSI.IDStredisko) &
                        ", ID_Dodavatel=" & q.AddParameter("ID_Dodavatel", SqlDbType.Int, IDDodavatel) &
                        ", ID_Mena=" & q.AddParameter("ID_Mena", SqlDbType.Int, CInt(Culture.Currency.Info.ID)) &
                        ", ID_Mena_Cizi=" & q.AddParameter("ID_Mena_Cizi", SqlDbType.Int, IDMena) &
                        ", Kurz=" & q.AddParameter("Kurz", SqlDbType.Float, Kurz) &
                        ", Datum=" & q.AddParameter("Datum", SqlDbType.DateTime, Datum) &
                        ", ID_Uzivatel=" & q.AddParameter("ID_Uzivatel", SqlDbType.Int, Session.Info.User.ID) &
                        ", ID_Objednavka=" & q.AddParameter("ID_Objednavka", SqlDbType.Int, IDObjednavka) &
                        " WHERE ID=" & q.AddParameter("ID", SqlDbType.Int, ID)
                    q.ExecuteNonQuery()
                    Return ID
                End Using
            Catch ex As Exception
                ' Any exception, from numbering, rate lookup or the SQL, is logged and reported as
                ' -1, the same value as a missing number, so callers cannot tell the two cases
                ' apart.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Adds one goods line to the receipt IDPrijemka and returns its ID, or -1 on error. The
        ''' prices are unit prices in the home currency; the foreign ones follow from the receipt's
        ''' rate.
        ''' </summary>
        Public Shared Function CreateItem(ByVal IDPrijemka As Integer, ByVal IDProdukt As Integer, ByVal IDSkladKarta As Integer, ByVal IDMJednotka As Integer, ByVal Mnozstvi As Double, ByVal Poznamka As String, ByVal CenaMJ As Double, ByVal CenaMJPoSleve As Double, ByVal SlevaProcenta As Double) As Integer
            Try
                Using q As New SQLCommand
                    ' The rate saved on the header by Create. A missing value reads as 1.0, and a
                    ' stored zero is forced to 1.0 so the division in ToForeign never divides by
                    ' zero.
                    Dim Kurz As Double = Database.Values.DBValue_Double(IDPrijemka, Database.TablesForValues.DOKLADY_Prijemky, "Kurz", 1.0)
                    If Kurz = 0.0 Then Kurz = 1.0
                    ' RateDivide sets the direction of conversion: when True, foreign = home ×
                    ' Kurz, otherwise foreign = home ÷ Kurz. Example: CenaMJ 250 with Kurz 25
                    ' gives Cena_MJ_Cizi 6250 when True and 10 when False.
                    Dim Divide As Boolean = Config.Configuration(Of Config.Global.Currencies.Currency).O.RateDivide
                    Dim ToForeign = Function(v As Double) If(Divide, v * Kurz, v / Kurz)

                    Dim ID As Integer = CInt(Database.Table.AddRow("DOKLADY_Polozky"))
                    ' Totals are unit price times Mnozstvi in home currency only (3 × 120 = 360),
                    ' with no foreign totals written. Cena_MJ_Nakupni takes the discounted unit
                    ' price, and SlevaProcenta is stored as given, not recomputed from the two
                    ' prices. The header's Kurz is copied onto the line.
                    q.CommandText = "UPDATE DOKLADY_Polozky SET ID_Produkt=" & q.AddParameter("ID_Produkt", SqlDbType.Int, IDProdukt) &
                        ", ID_Prijemka=" & q.AddParameter("ID_Prijemka", SqlDbType.Int, IDPrijemka) &
                        ", ID_DruhPohybu=" & q.AddParameter("ID_DruhPohybu", SqlDbType.Int, CInt(DruhPohybu.Prijem)) &
                        ", ID_SkladKarta=" & q.AddParameter("ID_SkladKarta", SqlDbType.Int, IDSkladKarta) &
                        ", ID_MJednotka=" & q.AddParameter("ID_MJednotka", SqlDbType.Int, IDMJednotka) &
                        ", ID_Typ=" & q.AddParameter("ID_Typ", SqlDbType.Int, CInt(ElvaLia.Documents.DocumentItemType.Zbozi)) &
                        ", Mnozstvi_Prijem=" & q.AddParameter("Mnozstvi", SqlDbType.Float, Mnozstvi) &
                        ", Cena_MJ=" & q.AddParameter("Cena_MJ", SqlDbType.Float, CenaMJ) &
                        ", Cena_MJ_Cizi=" & q.AddParameter("Cena_MJ_Cizi", SqlDbType.Float, ToForeign(CenaMJ)) &
                        ", Cena_MJ_PoSleve=" & q.AddParameter("Cena_MJ_PoSleve", SqlDbType.Float, CenaMJPoSleve) &
                        ", Cena_MJ_PoSleve_Cizi=" & q.AddParameter("Cena_MJ_PoSleve_Cizi", SqlDbType.Float, ToForeign(CenaMJPoSleve)) &
                        ", Cena_Celkem=" & q.AddParameter("Cena_Celkem", SqlDbType.Float, CenaMJ * Mnozstvi) &
                        ", Cena_Celkem_PoSleve=" & q.AddParameter("Cena_Celkem_PoSleve", SqlDbType.Float, CenaMJPoSleve * Mnozstvi) &
                        ", Sleva_Procenta=" & q.AddParameter("Sleva_Procenta", SqlDbType.Float, SlevaProcenta) &
                        ", Cena_MJ_Nakupni=" & q.AddParameter("Cena_MJ_Nakupni", SqlDbType.Float, CenaMJPoSleve) &
                        ", Kurz=" & q.AddParameter("Kurz", SqlDbType.Float, Kurz) &
                        ", Poznamka=" & q.AddParameter("Poznamka", SqlDbType.NVarChar, Poznamka) &
                        " WHERE ID=" & q.AddParameter("ID", SqlDbType.Int, ID)
                    q.ExecuteNonQuery()
                    Return ID
                End Using
            Catch ex As Exception
                ' Errors are logged and -1 returned, so a caller must check for -1 before using
                ' the result as a line ID.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Function

    End Class

    Public Class ReceiptOfGoodsAmount
        Inherits DeliveryNoteAmount

        Public Sub New(ReceiptOfGoodsID As Integer)
            ' The ReceiptOfGoods price detail type is fixed here, so callers give only the receipt
            ' ID.
            MyBase.New(ReceiptOfGoodsID, PriceDetailItemType.ReceiptOfGoods)
        End Sub

        ' A receipt keeps no rounding lines, header roundings or VAT overview of its own: like an
        ' issued delivery note, these steps are left out of its recalculation.
        Protected Overrides Sub RecalculateAmount_ReloadInAdvance()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingItems()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearRoundingsInHeader()
        End Sub

        Protected Overrides Sub RecalculateAmount_ClearVATOverview()
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveRoundingItems(ByVal Items As List(Of ElvaLia.Documents.VATOverviewItem))
        End Sub

        Protected Overrides Sub RecalculateAmount_SaveVATOverviewItems(ByVal Items As List(Of ElvaLia.Documents.VATOverviewItem))
        End Sub

        ''' <summary>
        ''' This override is empty as well, so recalculation through this class writes no totals
        ''' back to the receipt.
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_SaveAmounts()
        End Sub

    End Class

    Public Class ReceiptOfGoodsItem
        Inherits DeliveryNoteItem

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

    End Class

End Namespace
