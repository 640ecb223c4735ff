' Connects the inherited amount calculation to ERP storage. A new instance takes its VAT,
' currency, rounding, price type and exchange rate from global configuration, and LoadByPartnerID
' can then replace the currency-related values with the partner's own. The RecalculateAmount_
' overrides, numbered 1 to 3 in their summaries, pass work to abstract hooks that a derived class
' supplies for its kind of document. They also keep a shared "unified" copy of the VAT overview
' and totals in PRICES_ tables, keyed by DocumentID and by PriceItemType as TypeID. Clearing and
' saving need a positive DocumentID, so an instance built only from item IDs never writes.
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Partners

Namespace Documents


    ''' <summary>
    ''' Base for document amounts whose stored roundings, VAT overview and totals are handled by a
    ''' derived class through the MustOverride hooks, while this class writes the unified PRICES_
    ''' tables itself.
    ''' </summary>
    Public MustInherit Class DocumentAmount
        Inherits Ixleza.ElvaLia.Documents.DocumentAmount
        Implements IDocumentAmount

        ''' <summary>
        ''' -1 marks an instance with no document; RecalculateAmount_ClearOldValues and
        ''' RecalculateAmount_SaveAll do nothing while this is 0 or below.
        ''' </summary>
        Public Property DocumentID As Integer = -1 Implements IDocumentAmount.DocumentID
        Public Property IsUnified As Boolean = False Implements IDocumentAmount.IsUnified
        ''' <summary>
        ''' Only the item-list constructor sets this, and it keeps the caller's own list object
        ''' rather than a copy.
        ''' </summary>
        Public Property ItemIDs As New List(Of Integer) Implements IDocumentAmount.ItemIDs
        ''' <summary>
        ''' Written as TypeID in both unified tables; while it is still unknown,
        ''' RecalculateAmount_SaveUnifiedAmounts writes nothing.
        ''' </summary>
        Public Property PriceItemType As PriceDetailItemType = PriceDetailItemType.unknown Implements IDocumentAmount.PriceItemType

        ''' <summary>
        ''' Per-document-kind storage hooks; the overrides in the RecalculateAmount region call
        ''' them, always before the matching unified step.
        ''' </summary>
        Protected MustOverride Sub RecalculateAmount_ReloadInAdvance()
        Protected MustOverride Sub RecalculateAmount_ClearRoundingItems()
        Protected MustOverride Sub RecalculateAmount_ClearRoundingsInHeader()
        Protected MustOverride Sub RecalculateAmount_ClearVATOverview()
        Protected MustOverride Sub RecalculateAmount_SaveRoundingItems(ByVal Items As List(Of VATOverviewItem))
        Protected MustOverride Sub RecalculateAmount_SaveVATOverviewItems(ByVal Items As List(Of VATOverviewItem))
        Protected MustOverride Sub RecalculateAmount_SaveAmounts()

#Region "Constructors"

        ''' <summary>
        ''' Vytvoření instance pro daný Doklad a naplnění výchozími hodnotami
        ''' </summary>
        ''' <param name="DocumentID">ID Dokladu</param>
        Sub New(ByVal DocumentID As Integer, PriceItemType As PriceDetailItemType)
            'Naplnění hodnotami "výchozí" 
            Me.ResetToDefaults()

            ' ResetToDefaults leaves DocumentID, ItemIDs and PriceItemType alone, so setting them
            ' after it is enough.
            Me.DocumentID = DocumentID
            Me.PriceItemType = PriceItemType
        End Sub

        ''' <summary>
        ''' Vytvoření instance a naplnění "defaultními hodnotami" 
        ''' <remarks>
        '''     Pokud neznáme ID Dokladu</remarks>
        ''' </summary>
        ''' <param name="DocumentItemIDs">Seznam Pol, ke kterým se mají ceny vytvářet. Pole musí být identického druhu (Prijate/vydane/Prepravne/Skladove pohyby/Navazna/Stanovnice...)</param>
        Sub New(ByVal DocumentItemIDs As List(Of Integer), PriceItemType As PriceDetailItemType)
            'Naplnění hodnotami "výchozí" 
            Me.ResetToDefaults()

            Me.ItemIDs = DocumentItemIDs
            Me.PriceItemType = PriceItemType
        End Sub

        ''' <summary>
        ''' Vrátí výchozí hodnoty pro danou Instanci 
        ''' </summary>
        Private Sub ResetToDefaults()
            ' Each setting re-reads its configuration section through O(), so an instance holds
            ' the values current when it was created or reset.
            Me.VATSource = Config.Configuration(Of Config.Global.Accounting.VAT).O().VATSource
            Me.ForeignVATCalculationType = Config.Configuration(Of Config.Global.Accounting.VAT).O().VATCalculationForeign

            Me.ExRateDivide = Config.Configuration(Of Config.Global.Currencies.Currency).O().RateDivide

            Me.SplitRoundingItemsInVATOverview = Config.Configuration(Of Config.Global.Accounting.VAT).O().SplitRoundingByVATRates
            Me.MergeVATOverviewItemByVATRate = Config.Configuration(Of Config.Global.Accounting.VAT).O().MergeRoundingItemsAndRegularItemsInVATOverview

            Me.RoundingDigitsVAT = Config.Configuration(Of Config.Global.Localization.Rounding).O().RoundingDigitsVAT
            Me.FinalDocumentType = DocumentType.Invoice

            ' With no partner, the foreign currency equals the system currency, so the rounding
            ' and exchange rate below are those of the system currency.
            Me.CurrencyID = Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency
            Me.CurrencyForeignID = Me.CurrencyID

            ' Rounding style and type follow CurrencyForeignID, so they must be set after it and
            ' set again whenever it changes.
            Me.RoundingStyle = Culture.CurrencyRounding.GetRoundStyle(Me.CurrencyForeignID)
            Me.RoundingType = Culture.CurrencyRounding.GetRoundType(Me.CurrencyForeignID)

            ' -1 for both partner and branch asks for the price type used when no partner is
            ' known.
            Me.PriceType = Customer.IDTypCeny(-1, -1)
            ' Uses the sell rate for the _base purpose, with -1 in place of a partner.
            Me.ExRate = CDec(Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes._base, CInt(Me.CurrencyForeignID), -1).exRateSell)
        End Sub

        ''' <summary>
        ''' Naplní aktuální instanci daty danými Partnerem / Odbočkou. V případě že Partner není dán, naplní se daty z default dat (ResetToDefault)
        ''' </summary>
        Public Sub LoadByPartnerID(ByVal PartnerID As Integer, ByVal PartnerBranchID As Integer) Implements IDocumentAmount.LoadByPartnerID
            Try

                ' Resetting first means a partner loaded earlier cannot leave its currency or
                ' price type behind, e.g. after loading partner 5 and then calling again with 0.
                Me.ResetToDefaults()

                ' A PartnerID of 0 or below keeps the system defaults; the branch ID only affects
                ' the price type.
                If (PartnerID > 0) Then
                    Me.CurrencyForeignID = Partner.IDCurrency(PartnerID)
                    Me.RoundingStyle = Culture.CurrencyRounding.GetRoundStyle(Me.CurrencyForeignID)
                    Me.RoundingType = Culture.CurrencyRounding.GetRoundType(Me.CurrencyForeignID)
                    Me.PriceType = Customer.IDTypCeny(PartnerID, PartnerBranchID)
                    Me.ExRate = CDec(Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes._base, CInt(Me.CurrencyForeignID), PartnerID).exRateSell)
                End If


            Catch ex As Exception
                ' Unlike the SQL helpers below, this logs and then rethrows, so the caller sees
                ' the failure.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Throw
            End Try
        End Sub

#End Region 'Constructors


#Region "RecalculateAmount"

        ''' <summary>
        ''' 1 rewrite (in the spezific ERP case) rewrite of RecalculateAmountAND
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ReloadForRecalculation()
            ' Step 1 only passes through to the derived class's reload of in-advance data.
            Me.RecalculateAmount_ReloadInAdvance()
        End Sub


        ''' <summary>
        ''' 2 Vyčištění Historických hodnot v Databázi
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_ClearOldValues()
            ' With no saved document there are no old rows to remove.
            If Me.DocumentID <= 0 Then Exit Sub

            Me.RecalculateAmount_ClearRoundingItems()
            Me.RecalculateAmount_ClearRoundingsInHeader()
            Me.RecalculateAmount_ClearVATOverview()
            ' Runs after the derived clears and deletes every unified VAT overview row for this
            ' document and TypeID.
            Me.RecalculateAmount_ClearUnifiedVATOverview()
        End Sub

        ''' <summary>
        ''' 3 Ulozeni historickej verzie hodnot
        ''' </summary>
        Protected Overrides Sub RecalculateAmount_SaveAll()
            If Me.DocumentID <= 0 Then Exit Sub
            Me.RecalculateAmount_SaveRoundingItems(Me.RoundingItems.Values.ToList)
            ' GetVATOverviewItems is called once for the derived save and again for the unified
            ' save.
            Me.RecalculateAmount_SaveVATOverviewItems(GetVATOverviewItems)

            Me.RecalculateAmount_SaveUnifiedVATOverviewItems(GetVATOverviewItems)

            ' Totals are saved after the overview items, with the derived save first and then the
            ' unified header row.
            Me.RecalculateAmount_SaveAmounts()
            Me.RecalculateAmount_SaveUnifiedAmounts()
        End Sub

        Private Sub RecalculateAmount_ClearUnifiedVATOverview()
            ' Errors here are logged and not rethrown, so recalculation goes on even if this
            ' delete fails.
            Using objSQLCmd As New SQLCommand
                Dim _sql As String = vbNullString

                Try
                    _sql = " DELETE PRICES_HeaderPriceVATOverview WHERE DocumentID = " & DocumentID & " AND TypeID = " & CInt(PriceItemType)
                    objSQLCmd.CommandText = _sql
                    ' Runs with the integer overload of ExecuteNonQuery; the same form is used for
                    ' the header UPDATE.
                    objSQLCmd.ExecuteNonQuery(3)

                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        Private Sub RecalculateAmount_SaveUnifiedAmounts()
            Using objSQLCmd As New SQLCommand

                Try
                    ' Needs both a real document and a known TypeID, because they form the key of
                    ' the header row.
                    If Not (DocumentID > 0 And PriceItemType <> PriceDetailItemType.unknown) Then Exit Sub
                    ' Creates an empty header row if none exists yet, so the UPDATE below always
                    ' finds a row to write.
                    objSQLCmd.CommandText = " 
	IF NOT EXISTS(SELECT * FROM PRICES_HeaderPriceDetails WHERE TypeID = " & CInt(PriceItemType) & " AND DocumentID = " & DocumentID & ")
	BEGIN 
		INSERT INTO PRICES_HeaderPriceDetails (TypeID, DocumentID) 
		SELECT " & CInt(PriceItemType) & ", " & DocumentID & " 
	END"
                    objSQLCmd.ExecuteNonQuery()

                    ' The parameters go onto the same command that ran the insert; only
                    ' CommandText changes before the second execution.
                    Dim _sql As New Query

                    _sql.Append("	UPDATE		PRICES_HeaderPriceDetails ")
                    _sql.Append("	SET			PriceType						= " & objSQLCmd.AddParameter("PriceType", SqlDbType.Int, Me.PriceType) & ", ")
                    _sql.Append("				VATSource						= " & objSQLCmd.AddParameter("VATSource", SqlDbType.Int, Me.VATSource) & ", ")
                    _sql.Append("				FinalDocumentType				= " & objSQLCmd.AddParameter("FinalDocumentType", SqlDbType.Int, Me.FinalDocumentType) & ", ")
                    _sql.Append("				ForeignVATCalculationType		= " & objSQLCmd.AddParameter("ForeignVATCalculationType", SqlDbType.Int, Me.ForeignVATCalculationType) & ", ")
                    _sql.Append("				RoundingDigitsVAT				= " & objSQLCmd.AddParameter("RoundingDigitsVAT", SqlDbType.Int, Me.RoundingDigitsVAT) & ", ")
                    _sql.Append("				RoundingStyle					= " & objSQLCmd.AddParameter("RoundingStyle", SqlDbType.Int, Me.RoundingStyle) & ", ")
                    _sql.Append("				RoundingType					= " & objSQLCmd.AddParameter("RoundingType", SqlDbType.Int, Me.RoundingType) & ", ")
                    ' Booleans are stored as 1 or 0 in Int parameters.
                    _sql.Append("				SplitRoundingItemsInVATOverview	= " & objSQLCmd.AddParameter("SplitRoundingItemsInVATOverview", SqlDbType.Int, If(Me.SplitRoundingItemsInVATOverview, 1, 0)) & ", ")
                    _sql.Append("				MergeVATOverviewItemByVATRate	= " & objSQLCmd.AddParameter("MergeVATOverviewItemByVATRate", SqlDbType.Int, If(Me.MergeVATOverviewItemByVATRate, 1, 0)) & ", ")
                    _sql.Append("				TotalWithoutVAT					= " & objSQLCmd.AddParameter("TotalWithoutVAT", SqlDbType.Decimal, Me.TotalWithoutVAT) & ", ")
                    _sql.Append("				TotalVAT						= " & objSQLCmd.AddParameter("TotalVAT", SqlDbType.Decimal, Me.TotalVAT) & ", ")
                    _sql.Append("				TotalWithVAT					= " & objSQLCmd.AddParameter("TotalWithVAT", SqlDbType.Decimal, Me.TotalWithVAT) & ", ")
                    _sql.Append("				RoundingsWithoutVAT				= " & objSQLCmd.AddParameter("RoundingsWithoutVAT", SqlDbType.Decimal, Me.RoundingsWithoutVAT) & ", ")
                    _sql.Append("				RoundingsVAT					= " & objSQLCmd.AddParameter("RoundingsVAT", SqlDbType.Decimal, Me.RoundingsVAT) & ", ")
                    _sql.Append("				RoundingsWithVAT				= " & objSQLCmd.AddParameter("RoundingsWithVAT", SqlDbType.Decimal, Me.RoundingsWithVAT) & ", ")
                    _sql.Append("				InAdvanceWithVAT				= " & objSQLCmd.AddParameter("InAdvanceWithVAT", SqlDbType.Decimal, Me.InAdvanceWithVAT) & ", ")
                    _sql.Append("				Total							= " & objSQLCmd.AddParameter("Total", SqlDbType.Decimal, Me.Total) & ", ")
                    _sql.Append("				TotalWithoutVATForeign			= " & objSQLCmd.AddParameter("TotalWithoutVATForeign", SqlDbType.Decimal, Me.TotalWithoutVATForeign) & ", ")
                    _sql.Append("				TotalVATForeign					= " & objSQLCmd.AddParameter("TotalVATForeign", SqlDbType.Decimal, Me.TotalVATForeign) & ", ")
                    _sql.Append("				TotalWithVATForeign				= " & objSQLCmd.AddParameter("TotalWithVATForeign", SqlDbType.Decimal, Me.TotalWithVATForeign) & ", ")
                    _sql.Append("				RoundingsWithoutVATForeign		= " & objSQLCmd.AddParameter("RoundingsWithoutVATForeign", SqlDbType.Decimal, Me.RoundingsWithoutVATForeign) & ", ")
                    _sql.Append("				RoundingsVATForeign				= " & objSQLCmd.AddParameter("RoundingsVATForeign", SqlDbType.Decimal, Me.RoundingsVATForeign) & ", ")
                    _sql.Append("				RoundingsWithVATForeign			= " & objSQLCmd.AddParameter("RoundingsWithVATForeign", SqlDbType.Decimal, Me.RoundingsWithVATForeign) & ", ")
                    _sql.Append("				InAdvanceWithVATForeign			= " & objSQLCmd.AddParameter("InAdvanceWithVATForeign", SqlDbType.Decimal, Me.InAdvanceWithVATForeign) & ", ")
                    _sql.Append("				TotalForeign					= " & objSQLCmd.AddParameter("TotalForeign", SqlDbType.Decimal, Me.TotalForeign) & ", ")
                    _sql.Append("				ExRate							= " & objSQLCmd.AddParameter("ExRate", SqlDbType.Decimal, Me.ExRate) & ", ")
                    _sql.Append("				CurrencyID						= " & objSQLCmd.AddParameter("CurrencyID", SqlDbType.Int, Me.CurrencyID) & ", ")
                    _sql.Append("				CurrencyForeignID				= " & objSQLCmd.AddParameter("CurrencyForeignID", SqlDbType.Int, Me.CurrencyForeignID) & " ")

                    ' Key values are put into the text directly, matching the row made sure of
                    ' above.
                    _sql.Append("	WHERE		TypeID = " & CInt(PriceItemType) & "  ")
                    _sql.Append("			AND DocumentID = " & DocumentID & " ")

                    objSQLCmd.CommandText = _sql.Text
                    objSQLCmd.ExecuteNonQuery(3)

                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Each item is saved on its own command; if one fails it is logged and the rest are still
        ''' saved.
        ''' </summary>
        Private Sub RecalculateAmount_SaveUnifiedVATOverviewItems(ByVal Items As List(Of VATOverviewItem))
            For Each _Item In Items
                SaveUnifiedVATOverviewItem(_Item)
            Next
        End Sub

        Private Sub SaveUnifiedVATOverviewItem(ByVal Item As VATOverviewItem)
            Using objSQLCmd As New SQLCommand
                Try
                    ' Deleting by rate and rounding flag first makes the insert a replace, so if
                    ' two items share rate 21 and IsRounding false, only the later one stays
                    ' stored.
                    objSQLCmd.CommandText = "
	DELETE		PRICES_HeaderPriceVATOverview 
	WHERE		VATRateValue	= " & Numeric.ToSQLFormat(CDbl(Item.VATRateValue)) & " 
			AND	DocumentID		= " & DocumentID & " 
			AND	TypeID			= " & CInt(PriceItemType) & " 
			AND	IsRounding		= " & If(Item.IsRounding, 1, 0)
                    objSQLCmd.ExecuteNonQuery()

                    ' The stored row holds both system-currency and foreign values, together with
                    ' each VAT rounding error.
                    objSQLCmd.CommandText = "
	INSERT INTO		PRICES_HeaderPriceVATOverview 
					(
					TypeID, 
					DocumentID, 
					VATRateValue, 
					PriceWithoutVAT,  
					PriceVAT,  
					PriceWithVAT,  
					PriceVATRoundErr,  
					PriceWithoutVATForeign,  
					PriceVATForeign,  
					PriceWithVATForeign,  
					PriceVATRoundErrForeign,  
					IsRounding 
					) 
	SELECT			" & CInt(PriceItemType) & ", 
					" & DocumentID & ", 
					" & Numeric.ToSQLFormat(CDbl(Item.VATRateValue)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceWithoutVAT)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceVAT)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceWithVAT)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceVATRoundErr)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceWithoutVATForeign)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceVATForeign)) & ",
					" & Numeric.ToSQLFormat(CDbl(Item.PriceWithVATForeign)) & ", 
					" & Numeric.ToSQLFormat(CDbl(Item.PriceVATRoundErrForeign)) & ", 
					" & If(Item.IsRounding, 1, 0) & " 
					"
                    ' If this insert fails after the delete succeeded, that rate has no row left
                    ' and the error is only logged.
                    objSQLCmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' Errors are logged and swallowed, so RecalculateAmount_SaveAll carries on
                    ' with the next item and the totals.
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
#End Region 'RecalculateAmount

    End Class
End Namespace
