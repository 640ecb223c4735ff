' Loads the promotions that are currently valid and allowed for one partner, and keeps them in
' memory keyed by promotion ID. It also loads the items, conditions and rewards of each promotion.
' The constructor sets the parameters, then runs LoadData either inline or on a BackgroundWorker.
' LoadData resolves currencies and the exchange rate, then loads promotions. When a partner ID is
' given, it also loads that partner's purchases and exhausted rewards and sets each item's apply
' status. A shared Cancelled flag is checked between these steps. DataLoadingFinished is raised
' only if Cancel was not called.
Imports Ixleza.ElvaLia

Namespace Marketing.Promotions
''' <summary>
''' Keyed by promotion ID, so enumeration runs in ascending ID order. Each Promotion gets this
''' collection as its owner when it is created in LoadPromotions.
''' </summary>
Public Class Promotions
    Inherits SortedList(Of Integer, Promotion)
    Implements IDisposable

    ''' <summary>
    ''' Supplies the partner ID that drives every query. A value of zero or below selects the
    ''' base-currency path and skips the partner-specific loads.
    ''' </summary>
    Public ReadOnly Property Params As PromoEvaluation
    ''' <summary>
    ''' The default Anywhere is always replaced in the constructor through the backing field. Any
    ''' value other than Anywhere adds an accessibility filter to the item query.
    ''' </summary>
    Public ReadOnly Property Accessibility As ItemConditioned.AccessibilityOptions = ItemConditioned.AccessibilityOptions.Anywhere

    ''' <summary>
    ''' Set only by LoadData. When the load runs asynchronously, these stay Nothing until the worker
    ''' has done its work.
    ''' </summary>
    Private iCurrencyForeign As ElvaLia.Culture.CurrencyInfo
    Private iCurrencyBase As ElvaLia.Culture.CurrencyInfo
    ''' <summary>
    ''' Exchange rate for sell-price calculation between the foreign currency and the base currency.
    ''' It is fetched once per load.
    ''' </summary>
    Private iExRate As Culture.ExRates.ExchangeRate

    Public ReadOnly Property CurrencyForeign As ElvaLia.Culture.CurrencyInfo
        Get
            Return iCurrencyForeign
        End Get
    End Property

    Public ReadOnly Property CurrencyBase As ElvaLia.Culture.CurrencyInfo
        Get
            Return iCurrencyBase
        End Get
    End Property

    Public ReadOnly Property ExRate As Culture.ExRates.ExchangeRate
        Get
            Return iExRate
        End Get
    End Property

    ''' <summary>
    ''' Created only when LoadAsync is true. Otherwise it stays Nothing, which is why Cancel checks
    ''' it before use.
    ''' </summary>
    Private WithEvents BGLoader As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Raised from inside the constructor, so only handlers that are already reachable at that
    ''' moment can receive it.
    ''' </summary>
    Public Event DataLoadingStarted()
    Public Event DataLoadingProgress(Percent As Integer, Info As String)
    Public Event DataLoadingFinished()

    ''' <summary>
    ''' Shared between the caller's thread and the worker thread. LoadData reads it only between
    ''' load steps, so a query that is already running completes before the flag takes effect.
    ''' </summary>
    Private Cancelled As Boolean = False

    ''' <summary>
    ''' Sets the flag first, so the synchronous path also stops at its next check. CancelAsync only
    ''' requests cancellation: LoadData never reads CancellationPending, so stopping still depends
    ''' on the flag.
    ''' </summary>
    Public Sub Cancel()
        Cancelled = True

        ' Guards the synchronous construction path, in which no worker exists.
        If BGLoader IsNot Nothing Then
            If BGLoader.IsBusy Then BGLoader.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Building the object starts the load right away. With LoadAsync false the constructor blocks
    ''' until all queries finish. With true it returns at once, and the collections fill on a
    ''' thread-pool thread.
    ''' </summary>
    Public Sub New(ByVal [params] As PromoEvaluation, ByVal LoadAsync As Boolean, ByVal Accessibility As ItemConditioned.AccessibilityOptions)


        Me.Params = [params]
        ' A ReadOnly auto-property can only be assigned through its generated backing field, here
        ' inside the constructor.
        Me._Accessibility = Accessibility

        RaiseEvent DataLoadingStarted()

        If LoadAsync Then

            ' Progress reporting and cancellation are enabled, but DoWork calls LoadData with no
            ' progress calls. Cancelling therefore works only through the Cancelled flag.
            BGLoader = New System.ComponentModel.BackgroundWorker
            BGLoader.WorkerReportsProgress = True
            BGLoader.WorkerSupportsCancellation = True
            ' From here on, callers should not read the collection or the currency properties
            ' until DataLoadingFinished is raised, because LoadData fills them from another
            ' thread.
            BGLoader.RunWorkerAsync()

        Else
            LoadData()
            ' LoadData's Boolean result is ignored here. The flag alone decides whether completion
            ' is announced.
            If Not Cancelled Then RaiseEvent DataLoadingFinished()

        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. Any exception thrown here, outside the loaders' own Try
    ''' blocks, ends up in the worker's completion arguments instead of reaching the caller.
    ''' </summary>
    Private Sub BGLoader_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGLoader.DoWork
        LoadData()
    End Sub


    Private Sub BGLoader_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGLoader.ProgressChanged
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the synchronization context that was captured when
    ''' RunWorkerAsync was called, typically the UI thread. Completion is announced even if DoWork
    ''' failed, because only the flag is checked.
    ''' </summary>
    Private Sub BGLoader_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGLoader.RunWorkerCompleted
        If Not Cancelled Then RaiseEvent DataLoadingFinished()
    End Sub

    ''' <summary>
    ''' Returns False as soon as a cancellation is seen after a step, and True otherwise. Both
    ''' callers ignore the result. The order matters: promotions must exist before purchases and
    ''' exhausted items are filtered by their IDs, and all three must be loaded before item
    ''' availability is read.
    ''' </summary>
    Private Function LoadData() As Boolean

        ' For a partner, the foreign currency is the partner's own currency. Without a partner,
        ' both currencies are the default base currency, so the rate is requested for base against
        ' base.
        If Params.IDPartner > 0 Then

            iCurrencyBase = Culture.Currency.Info
            iCurrencyForeign = Culture.Currency.Info(Partners.Partner.IDCurrency(Params.IDPartner))
            ' The partner ID is passed along, so the rate lookup can take partner-specific
            ' settings into account.
            iExRate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.SellPriceCalculation, CurrencyForeign.ID, Params.IDPartner)

        Else

            iCurrencyBase = Culture.Currency.Info
            iCurrencyForeign = Culture.Currency.Info
            ' Params.IDPartner is zero or negative here, yet it is still passed to the rate
            ' lookup.
            iExRate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.SellPriceCalculation, CurrencyForeign.ID, Params.IDPartner)

        End If

        ' LoadPromotions catches and logs its own errors. After a failure the collection may be
        ' partly filled, and loading continues with whatever was added.
        LoadPromotions()
        If Cancelled Then Return False

        ' Purchases, exhausted rewards and apply statuses depend on a partner. Without one,
        ' PurchasedItems and ExhaustedItems stay empty and every ApplyStatus keeps its initial
        ' value.
        If Params.IDPartner > 0 Then
            LoadPurchasedItems()
            If Cancelled Then Return False

            LoadExhaustedItems()
            If Cancelled Then Return False

            ' Availability is read only here, after purchases and exhausted items are in memory.
            For Each promo As Promotion In Values
                For Each item As ItemConditioned In promo.ConditionedItems.Values
                    ' For example, a completely available item that requires confirmation gets
                    ' Confirm, and one that does not gets Deliver. An item that is partly
                    ' available or unavailable gets None.
                    If item.Availability = ItemConditioned.AvailabilityStates.AvailableComplete Then
                        If item.RequireConfirmation Then
                            item.ApplyStatus = ItemConditioned.ApplyStatuses.Confirm
                        Else
                            item.ApplyStatus = ItemConditioned.ApplyStatuses.Deliver
                        End If
                    Else
                        item.ApplyStatus = ItemConditioned.ApplyStatuses.None
                    End If
                Next
            Next
            If Cancelled Then Return False
        End If

        ' Reached also when any loader failed and only logged its error, so True does not mean
        ' that every query succeeded.
        Return True

    End Function

    ''' <summary>
    ''' Runs two queries on one command. The first selects active promotions, and each becomes an
    ''' entry keyed by its ID. The second returns one row per item, condition and reward combination
    ''' for those promotions, and the loop folds those rows back into the object tree. Any exception
    ''' is logged, and the collection keeps whatever was added before the failure.
    ''' </summary>
    Private Sub LoadPromotions()
        Try

            ' Comma-separated list of the loaded promotion IDs, used in the IN clause of the
            ' second query.
            Dim IDsPromotions As String = ""

            Using cmd As New ElvaLia.SQLClient.SQLCommand
                Dim rdr As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                Dim strQuery As String = ""
                strQuery &= vbCrLf & "SELECT     SKLAD_Produkty_Akce.ID, "
                strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty_Akce.Datum_Od , "
                strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty_Akce.Datum_Do , "
                strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty_Akce.Nazev , "
                strQuery &= vbCrLf & "           CASE "
                ' Decides per promotion whether this partner may use it. A missing partner status
                ' row is compared as -1. When the status equals _NA, Potvrdit_Odberatele=1
                ' excludes the promotion and Potvrdit_Odberatele=0 includes it.
                strQuery &= vbCrLf & "               WHEN SKLAD_Produkty_Akce.Potvrdit_Odberatele=1 AND isnull(StavAkceOdberatel.Stav,-1) = " & CInt(StavAkce._NA) & " THEN 0  "
                strQuery &= vbCrLf & "               WHEN SKLAD_Produkty_Akce.Potvrdit_Odberatele=0 AND isnull(StavAkceOdberatel.Stav,-1) = " & CInt(StavAkce._NA) & " THEN 1  "
                ' An explicit Povoleno status includes the promotion and Zakazano excludes it. Any
                ' other status falls through to ELSE 0 and is excluded.
                strQuery &= vbCrLf & "               WHEN isnull(StavAkceOdberatel.Stav,-1) = " & CInt(StavAkce.Povoleno) & " THEN 1  "
                strQuery &= vbCrLf & "               WHEN isnull(StavAkceOdberatel.Stav,-1) = " & CInt(StavAkce.Zakazano) & " THEN 0  "
                strQuery &= vbCrLf & vbTab & vbTab & vbTab & "ELSE 0 END as Povoleno "
                strQuery &= vbCrLf & "FROM" & vbTab & vbTab & "SKLAD_Produkty_Akce with (nolock) "
                strQuery &= vbCrLf & "           LEFT JOIN "
                ' The status subquery is filtered to the current partner, so other partners' rows
                ' never match. If one partner has several status rows for the same promotion, the
                ' promotion appears more than once and the later Add throws on the duplicate key.
                strQuery &= vbCrLf & "           (SELECT ID, ID_Akce, Stav FROM SKLAD_Produkty_Akce_Odberatele with (nolock) WHERE  ID_Kontakt=" & Params.IDPartner & ") StavAkceOdberatel ON SKLAD_Produkty_Akce.ID = StavAkceOdberatel.ID_Akce "
                ' A promotion is active once its start has passed and until one day after its end
                ' date, because GETDATE()-1 subtracts a day. An open end date counts as active
                ' indefinitely.
                strQuery &= vbCrLf & "WHERE      SKLAD_Produkty_Akce.Datum_Od<=GETDATE() and (SKLAD_Produkty_Akce.Datum_Do>=GETDATE()-1 OR SKLAD_Produkty_Akce.Datum_Do is null) "


                ' The CASE result is wrapped in a derived table, so the computed Povoleno column
                ' can be filtered.
                cmd.CommandText = "SELECT * FROM (" & strQuery & ") DTBL WHERE Povoleno = 1 "

                rdr = cmd.ExecuteReader()

                Do While rdr.Read()
                    Dim promotion As New Promotion(Me, rdr("ID"), rdr("Nazev"), rdr("Datum_Od"), rdr("Datum_Do"))
                    ' SortedList.Add throws when the key already exists. That exception leaves
                    ' this method through the catch below.
                    Add(promotion.ID, promotion)

                    ' Builds the list without a leading comma. For example, IDs 4, 7 and 9 give
                    ' "4,7,9".
                    If IDsPromotions.Length = 0 Then
                        IDsPromotions &= promotion.ID
                    Else
                        IDsPromotions = IDsPromotions & "," & promotion.ID
                    End If
                Loop
                rdr.Close()


                ' Skips the second query when nothing was loaded, so the IN clause never gets an
                ' empty list.
                If Me.Count > 0 Then

                    strQuery = ""
                    strQuery &= vbCrLf & "SELECT" & vbTab & vbTab & "Items.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "as ItemID, "
                    ' Missing values are replaced by -1 for IDs, empty text for strings and 0 for
                    ' numbers and flags. The reader loop below relies on this: it casts these
                    ' columns directly and never sees DBNull in them.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.IDAkce,-1)" & vbTab & vbTab & "        as ItemIDPromotion, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.Nazev,'')" & vbTab & vbTab & vbTab & vbTab & "as ItemName, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.Popis,'')" & vbTab & vbTab & vbTab & vbTab & "as ItemsDesc, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.IDEvaluation,-1)" & vbTab & vbTab & "as ItemEvaluation, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.PartnerMustConfirm,0)" & vbTab & "as ItemRequireConfirmation, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.HideCondition,0)" & vbTab & vbTab & "as ItemHideCondition, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Items.Application,0)" & vbTab & vbTab & "    as ItemApplication, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "-- ************* Conditions ************* "


                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.ID,-1)" & vbTab & vbTab & vbTab & "            as ConditionID, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.ID_Typ,0)" & vbTab & vbTab & vbTab & "            as ConditionType, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.IDOption,0)" & vbTab & "                as ConditionOption, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.Mnozstvi,0.00)" & vbTab & "            as ConditionQty, "
                    ' The quantity unit is the constant 'x' for every condition row.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "'x'" & vbTab & vbTab & "                                        as ConditionQtyUnit, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.Castka,0.00)" & vbTab & "                as ConditionAmount, "


                    ' These catalog-item columns are filled only when the condition points at a
                    ' product through IDSkupina. Otherwise the defaults apply.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "-- ************* Conditions by direct catalog item ************* "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.IDSkupina,-1)" & vbTab & vbTab & vbTab & vbTab & "    as ConditionIDCatalogItem, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(ConditionProducts.Kod_Zbozi,'')" & vbTab & vbTab & vbTab & "as ConditionCatalogItemCode, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(ConditionProducts.TecDoc_BrandName,'')" & vbTab & "as ConditionCatalogItemBrand, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(ConditionProductsNames.Nazev,'')" & vbTab & vbTab & "    as ConditionCatalogItemName, "


                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "-- ************* Conditions by product group item ************* "
                    ' Group, subgroup and sortiment conditions are resolved through separate
                    ' joins. Each join is restricted to its own ID_Level, so a group ID cannot
                    ' match a subgroup row.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.IDPSkupina,-1)" & vbTab & vbTab & vbTab & vbTab & "as ConditionIDProductGroup, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.IDPPodskupina,-1)" & vbTab & vbTab & vbTab & "    as ConditionIDProductSubgroup, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Conditions.IDSortiment,-1)" & vbTab & vbTab & vbTab & "    as ConditionIDProductSortiment, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(ConditionGroups.Nazev,'')" & vbTab & vbTab & vbTab & vbTab & "as ConditionProductGroupName, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(ConditionSubgroups.Nazev,'')" & vbTab & vbTab & vbTab & "    as ConditionProductSubgroupName, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(ConditionSortiments.Nazev,'')" & vbTab & vbTab & vbTab & "as ConditionProductSortimentName, "


                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "-- ************* Rewards *************  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.ID,-1)" & vbTab & vbTab & vbTab & vbTab & "as RewardID, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.ID_Typ,-1)" & vbTab & vbTab & vbTab & "as RewardType, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.IDSkupina,-1)" & vbTab & vbTab & "as RewardCatalogItemID, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.Mnozstvi,0.0)" & vbTab & vbTab & "as RewardQty, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.Cena,0.0)" & vbTab & vbTab & vbTab & "as RewardPrice, "
                    ' The reward code, brand and name depend on ID_Typ. Types 1 and 2 take the
                    ' product code. Only type 1 has a brand. Type 1 joins the catalog name with
                    ' the second name, type 2 uses only the second name, and type 3 uses a
                    ' translated text. Any other type yields NULL.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "CASE  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 1 THEN isnull(RewardProducts.Kod_Zbozi,'')  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 2 THEN isnull(RewardProducts.Kod_Zbozi,'')  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 3 THEN '' "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "END as RewardProductCode, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "CASE  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 1 THEN isnull(RewardProducts.TecDoc_BrandName,'')  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 2 THEN ''  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 3 THEN '' "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "END as RewardProductBrand, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "CASE  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 1 THEN ltrim(rtrim(isnull(RewardProductsNames.Nazev,'') + ' ' + isnull(RewardProducts.Nazev_2,''))) "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 2 THEN isnull(RewardProducts.Nazev_2 ,'') "
                    ' The translated text is placed inside a SQL string literal. Doubling single
                    ' quotes keeps the literal closed when the translation contains an apostrophe.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "WHEN Rewards.ID_Typ = 3 THEN '" & Culture.Translation.Translator.TranslateObject("Sleva").Replace("'", "''") & "' "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "END as RewardProductName, "
                    ' A reward with no service-item application stored defaults to ApplyItem.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.ServiceItemApplication," & CInt(ItemConditioned.Reward.ServiceItemApplications.ApplyItem) & ")" & vbTab & "as ServiceItemApplication, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.DiscountPercent,0.0)" & vbTab & vbTab & "as RewardDiscountPercent, "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "isnull(Rewards.DiscountAmount,0.0)" & vbTab & vbTab & "as RewardDiscountAmount, "


                    ' When the reward product has no VAT rate row, the configured default rate
                    ' from the product settings is used, formatted as a SQL numeric literal. The
                    ' result is rounded to two decimals.
                    strQuery &= vbCrLf & vbTab & vbTab & "    CONVERT(decimal(19,2),isnull(VATRateVirtualTable.Value, " & ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Config.Configuration(Of Config.Global.Products.General).O.KartaProduktuDPHSazba) & "))" & vbTab & vbTab & vbTab & "RewardVATRate "

                    strQuery &= vbCrLf & "FROM" & vbTab & vbTab & "SKLAD_Produkty_Akce_SPEC Items "


                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "-- ************* Conditions ************* "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    ' Conditions and rewards are joined to the same item independently. An item
                    ' with 2 conditions and 3 rewards therefore returns 6 rows, and the loop has
                    ' to deduplicate both.
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty_Akce_SPEC_Podminky Conditions with (nolock) ON Conditions.ID_Spec= Items.ID  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty ConditionProducts with (nolock) on ConditionProducts.ID = Conditions.IDSkupina  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_CIS_Nazvy ConditionProductsNames with (nolock) ON  ConditionProductsNames.ID = ConditionProducts.ID_Nazev  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_CIS_Produktoveskupiny  ConditionGroups with (nolock)  on ConditionGroups.ID =  Conditions.IDPSkupina and ConditionGroups.ID_Level = 1 "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_CIS_Produktoveskupiny  ConditionSubgroups with (nolock) on ConditionSubgroups.ID =  Conditions.IDPPodskupina and ConditionSubgroups.ID_Level = 2 "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_CIS_Sortimenty  ConditionSortiments with (nolock) on ConditionSortiments.ID =  Conditions.IDSortiment "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "-- ************* Rewards *************  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty_Akce_SPEC_Polozky Rewards with (nolock) ON Rewards.ID_Spec= Items.ID  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_Produkty RewardProducts with (nolock) on RewardProducts.ID = Rewards.IDSkupina  "
                    strQuery &= vbCrLf & vbTab & "        LEFT JOIN" & vbTab

                    ' The VAT rates come from an inline derived table whose SQL text is built
                    ' elsewhere, joined on the reward product's VAT rate ID.
                    strQuery &= vbCrLf & vbTab & "        (" & Ixleza.ERP.Accounting.SQLVat.VATRateVirtualTable & ") VATRateVirtualTable ON VATRateVirtualTable.ID = RewardProducts.ID_SazbaDPH  "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "LEFT JOIN "
                    strQuery &= vbCrLf & vbTab & vbTab & vbTab & "SKLAD_CIS_Nazvy RewardProductsNames with (nolock) ON  RewardProductsNames.ID = RewardProducts.ID_Nazev  "

                    ' Only items of the promotions loaded by the first query are read. This is
                    ' what guarantees that the Me(IDPromotion) lookup below finds its key.
                    strQuery &= vbCrLf & "where" & vbTab & vbTab & "Items.IDAkce in (" & IDsPromotions & ") "

                    If Accessibility <> ItemConditioned.AccessibilityOptions.Anywhere Then
                        ' Items with no Accessible value are treated as 0. The filter keeps items
                        ' marked Anywhere plus those marked with the requested option.
                        strQuery &= vbCrLf & vbTab & vbTab & "AND isnull(Items.Accessible,0) in (" & ItemConditioned.AccessibilityOptions.Anywhere & "," & CInt(Accessibility) & ") "
                    End If


                    cmd.CommandText = strQuery

                    rdr = cmd.ExecuteReader()

                    ' One row per item, condition and reward combination. The first row for an
                    ' item creates it, and later rows only add conditions or rewards that have not
                    ' been seen yet.
                    Do While rdr.Read()

                        Dim IDPromotion As Integer = rdr("ItemIDPromotion")
                        Dim IDPromoItem As Integer = rdr("ItemID")
                        Dim promotion As Promotion = Me(IDPromotion)

                        Dim item As ItemConditioned = Nothing

                        ' A new item is created from the first row that mentions it. Repeated rows
                        ' reuse the existing instance, so item-level columns are read only once.
                        If Not promotion.ConditionedItems.ContainsKey(IDPromoItem) Then
                            item = New ItemConditioned(
                                Me(IDPromotion), IDPromoItem, rdr("ItemName"),
                                rdr("ItemsDesc"),
                                CType(rdr("ItemEvaluation"), ItemConditioned.EvaluationMethods),
                                CType(rdr("ItemApplication"), ItemConditioned.ApplicationOptions),
                                rdr("ItemRequireConfirmation").ToString.ToInt32 = 1,
                                rdr("ItemHideCondition").ToString.ToInt32 = 1)
                            promotion.ConditionedItems.Add(item.ID, item)
                        Else
                            item = promotion.ConditionedItems(IDPromoItem)
                        End If

                        ' An item with no conditions arrives with ConditionID -1, which the check
                        ' below skips. The same holds for RewardID.
                        Dim IDCondition As Integer = rdr("ConditionID")
                        ' And does not short-circuit, so ContainsKey runs even for -1. That lookup
                        ' is harmless.
                        If Not item.Conditions.ContainsKey(IDCondition) And IDCondition > 0 Then

                            Dim valConditionType As ItemConditioned.Condition.ConditionTypes = rdr("ConditionType").ToString.ToInt32(-1)
                            Dim valConditionOption As ItemConditioned.Condition.ConditionOptions = rdr("ConditionOption").ToString.ToInt32(-1)
                            Dim valConditionQty As Double = rdr("ConditionQty").ToString.ToDouble
                            Dim valConditionQtyUnits As String = rdr("ConditionQtyUnit").ToString
                            Dim valConditionAmount As Double = rdr("ConditionAmount").ToString.ToDouble

                            ' Only product-item and product-group conditions are materialised.
                            ' Rows of any other condition type are read but not added to the item.
                            Select Case valConditionType

                                ' A product-item condition carries the catalog item's ID, code,
                                ' brand and name.
                                Case ItemConditioned.Condition.ConditionTypes.ProductItem

                                    Dim valConditionIDCatalogItem As Integer = rdr("ConditionIDCatalogItem")
                                    Dim valConditionCatalogItemCode As String = rdr("ConditionCatalogItemCode")
                                    Dim valConditionCatalogItemBrand As String = rdr("ConditionCatalogItemBrand")
                                    Dim valConditionCatalogItemName As String = rdr("ConditionCatalogItemName")

                                    Dim condition As New ItemConditioned.Condition(
                                         item, IDCondition, valConditionOption,
                                        valConditionQty, valConditionQtyUnits, valConditionAmount,
                                        valConditionIDCatalogItem, valConditionCatalogItemCode, valConditionCatalogItemBrand, valConditionCatalogItemName)

                                    item.Conditions.Add(IDCondition, condition)

                                ' A product-group condition carries the group, subgroup and
                                ' sortiment IDs and names. Any of them may be -1 or empty when not
                                ' set.
                                Case ItemConditioned.Condition.ConditionTypes.ProductGroup

                                    Dim valConditionIDProductGroup As Integer = rdr("ConditionIDProductGroup")
                                    Dim valConditionIDProductSubgroup As Integer = rdr("ConditionIDProductSubgroup")
                                    Dim valConditionIDProductSortiment As Integer = rdr("ConditionIDProductSortiment")
                                    Dim valConditionProductGroupName As String = rdr("ConditionProductGroupName")
                                    Dim valConditionProductSubgroupName As String = rdr("ConditionProductSubgroupName")
                                    Dim valConditionProductSortimentName As String = rdr("ConditionProductSortimentName")

                                    Dim condition As New ItemConditioned.Condition(
                                         item, IDCondition, valConditionOption,
                                        valConditionQty, valConditionQtyUnits, valConditionAmount,
                                        valConditionIDProductGroup, valConditionIDProductSubgroup, valConditionIDProductSortiment, valConditionProductGroupName, valConditionProductSubgroupName, valConditionProductSortimentName)

                                    item.Conditions.Add(IDCondition, condition)

                            End Select

                        End If

                        Dim IDReward As Integer = rdr("RewardID")
                        ' Each reward is added once per item, however many condition rows repeat
                        ' it.
                        If Not item.Rewards.ContainsKey(IDReward) And IDReward > 0 Then
                            Dim valRewardType As ItemConditioned.Reward.RewardTypes = rdr("RewardType").ToString.ToInt32
                            Dim valRewardCatalogItemID As Integer = rdr("RewardCatalogItemID").ToString.ToInt32
                            Dim valRewardQty As Double = rdr("RewardQty").ToString.ToDouble
                            Dim valRewardPrice As Double = rdr("RewardPrice").ToString.ToDouble
                            Dim valRewardCatalogItemCode As String = rdr("RewardProductCode").ToString
                            Dim valRewardProductName As String = rdr("RewardProductName").ToString
                            Dim valRewardCatalogItemBrand As String = rdr("RewardProductBrand").ToString
                            ' The integers are converted implicitly to the enum types. Values
                            ' outside the defined members are kept as raw numbers.
                            Dim valServiceItemApplication As ItemConditioned.Reward.ServiceItemApplications = rdr("ServiceItemApplication").ToString.ToInt32
                            Dim valRewardDiscountPercent As Double = rdr("RewardDiscountPercent").ToString.ToDouble
                            Dim valRewardDiscountAmount As Double = rdr("RewardDiscountAmount").ToString.ToDouble
                            ' Comes from the rounded VAT column, so it has at most two decimals.
                            Dim valRewardVATRate As Double = rdr("RewardVATRate").ToString.ToDouble

                            Dim reward As New ItemConditioned.Reward(
                                item, IDReward, valRewardType, valRewardCatalogItemID,
                                valRewardQty, valRewardPrice, valRewardDiscountAmount, valRewardDiscountPercent,
                                valServiceItemApplication,
                                valRewardCatalogItemCode, valRewardCatalogItemBrand, valRewardProductName, valRewardVATRate)
                            item.Rewards.Add(reward.ID, reward)
                        End If

                    Loop
                    rdr.Close()

                End If

            End Using


        Catch ex As Exception
            ' The error is only logged and not rethrown. The caller goes on to the next step with
            ' a possibly incomplete promotion set.
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Filled only by LoadPurchasedItems, and only when a partner is set. It stays an empty
    ''' instance otherwise.
    ''' </summary>
    Public ReadOnly Property PurchasedItems As New PurchasedItems

    ''' <summary>
    ''' Loads the partner's order lines placed on or after the earliest start date among the loaded
    ''' promotions. Each line is stored in PurchasedItems under its order line ID.
    ''' </summary>
    Private Sub LoadPurchasedItems()

        Try
            Dim strPromoIDs As String = ""
            For Each promo As Promotion In Me.Values
                strPromoIDs &= If(strPromoIDs.Length = 0, promo.ID.ToString, "," & promo.ID.ToString)
            Next
            ' With no promotions, both the ID list and @MinDate would be empty, so the query is
            ' skipped.
            If strPromoIDs.Length = 0 Then Exit Sub


            Using cmd As New ElvaLia.SQLClient.SQLCommand
                Dim rdr As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                Dim strQuery As String = ""

                strQuery &= vbCrLf & "DECLARE @IDCustomer int = " & Params.IDPartner
                ' For example, promotions starting on the 1st and the 15th of a month give
                ' @MinDate equal to the 1st. Orders from that day onward are read once for all
                ' promotions.
                strQuery &= vbCrLf & "DECLARE @MinDate datetime = (SELECT Min(Datum_Od) FROM SKLAD_Produkty_Akce WHERE ID in(" & strPromoIDs & ")) "
                strQuery &= vbCrLf & "SELECT" & vbTab & "Polozky.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "as IDOrderItem, "
                strQuery &= vbCrLf & vbTab & vbTab & "Objednavky.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "as IDOrder, "
                strQuery &= vbCrLf & vbTab & vbTab & "Objednavky.Datum" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "as OrderDate, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Objednavky.ID_MenaCizi,-1)" & vbTab & vbTab & vbTab & vbTab & "as IDCurrency, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Objednavky.Kurz,1.0000)" & vbTab & vbTab & vbTab & vbTab & vbTab & "as ExRate, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Polozky.Mnozstvi,0.00)" & vbTab & vbTab & vbTab & vbTab & vbTab & "as Qty," & vbTab & vbTab & " "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Polozky.Cena_Celkem_PoSleve,0.00)" & vbTab & vbTab & "as PriceTotal, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Polozky.Cena_Celkem_PoSleve_Cizi,0.00)" & vbTab & "as PriceTotalForeign, "
                ' The catalog IDs come from the ordered product's parent record, not from the
                ' product itself. A product with no parent reports -1 for all four IDs.
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Skupiny.ID,-1)" & vbTab & vbTab & vbTab & vbTab & vbTab & "        as IDCatalogItem, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Skupiny.ID_Skupina,-1)" & vbTab & vbTab & vbTab & vbTab & vbTab & "as IDGroup, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Skupiny.ID_Podskupina,-1)" & vbTab & vbTab & vbTab & vbTab & "as IDSubgroup, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Skupiny.ID_Sortiment,-1)" & vbTab & vbTab & vbTab & vbTab & "    as IDSortiment "

                strQuery &= vbCrLf & "FROM" & vbTab & "OBJEDNAVKY Objednavky with (nolock) "
                strQuery &= vbCrLf & vbTab & vbTab & "JOIN  "
                ' Only order lines with ID_TypPolozky 1 are included. The inner join drops orders
                ' that have no such lines.
                strQuery &= vbCrLf & vbTab & vbTab & "OBJEDNAVKY_Polozky Polozky with (nolock) ON Objednavky.ID = Polozky.ID_Objednavka and Polozky.ID_TypPolozky = 1 "
                strQuery &= vbCrLf & vbTab & vbTab & "LEFT JOIN "
                strQuery &= vbCrLf & vbTab & vbTab & "SKLAD_Produkty Produkty with (nolock) ON Produkty.ID = Polozky.ID_Produkt  "
                strQuery &= vbCrLf & vbTab & vbTab & "LEFT JOIN "
                strQuery &= vbCrLf & vbTab & vbTab & "SKLAD_Produkty Skupiny with (nolock)  ON Produkty.ID_Parent = Skupiny.ID "
                strQuery &= vbCrLf & "WHERE" & vbTab & "Objednavky.Datum >= @MinDate AND "
                strQuery &= vbCrLf & vbTab & vbTab & "Objednavky.ID_Kontakt = @IDCustomer  "


                cmd.CommandText = strQuery

                rdr = cmd.ExecuteReader()

                Do While rdr.Read
                    Dim purchaseItem As New PurchasedItem(
                                        rdr("IDOrderItem"), rdr("IDOrder"), rdr("OrderDate"), rdr("IDCatalogItem"),
                                        rdr("IDGroup"), rdr("IDSubgroup"), rdr("IDSortiment"), rdr("Qty"), rdr("PriceTotal"), rdr("PriceTotalForeign"),
                                        rdr("IDCurrency"), rdr("ExRate"))
                    ' Each order line is keyed by its own ID.
                    PurchasedItems.Add(purchaseItem.ID, purchaseItem)
                Loop
                rdr.Close()

            End Using

        Catch ex As Exception
            ' Errors are logged and not rethrown, leaving PurchasedItems with whatever rows were
            ' read before the failure.
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod, , True)
        End Try
    End Sub

    ''' <summary>
    ''' Filled only by LoadExhaustedItems, and only when a partner is set.
    ''' </summary>
    Public ReadOnly Property ExhaustedItems As New ExhaustedItems

    ''' <summary>
    ''' Reads the reward usage records of this partner for the loaded promotions, and stores each in
    ''' ExhaustedItems under its record ID.
    ''' </summary>
    Private Sub LoadExhaustedItems()
        Try
            Dim strPromoIDs As String = ""
            For Each promo As Promotion In Me.Values
                strPromoIDs &= If(strPromoIDs.Length = 0, promo.ID.ToString, "," & promo.ID.ToString)
            Next
            ' Without promotion IDs, the IN clause would be empty, so the load is skipped.
            If strPromoIDs.Length = 0 Then Exit Sub

            Using cmd As New ElvaLia.SQLClient.SQLCommand
                Dim rdr As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                Dim strQuery As String = ""
                strQuery &= vbCrLf & "SELECT" & vbTab & "ID" & vbTab & vbTab & vbTab & vbTab & "            as ID, "
                strQuery &= vbCrLf & vbTab & vbTab & "Vlozeno" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "as CreationDate, "
                ' Missing IDs become -1 and missing amounts and flags become 0, so the constructor
                ' arguments below never receive DBNull.
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(ID_Partner,-1)" & vbTab & vbTab & "as IDPartner, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(ID_Akce,-1)" & vbTab & vbTab & "    as IDPromotion, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(ID_Spec,-1)" & vbTab & vbTab & vbTab & "as IDPromotionItem, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(ID_RewardItem,-1)" & vbTab & "as ID_RewardItem, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(ID_Order,-1)" & vbTab & vbTab & vbTab & "as IDOrder," & vbTab & vbTab & " "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(ID_OrderItem,-1)" & vbTab & vbTab & "as IDOrderItem, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Qty,0.00)" & vbTab & vbTab & "    as Qty, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(QtyPromoItem,0.00)" & vbTab & "as QtyPromoItem, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(TotalAmount,0.00)" & vbTab & "as TotalAmount, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Prijato,0)" & vbTab & "        as IsAccepted, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(Odmitnuto,0)" & vbTab & vbTab & "    as IsRefused, "
                strQuery &= vbCrLf & vbTab & vbTab & "isnull(DocasnyZaznam,0)" & vbTab & "    as IsTemporary "
                strQuery &= vbCrLf & "FROM" & vbTab & "SKLAD_Produkty_Akce_SPEC_Cerpani with (nolock) "
                strQuery &= vbCrLf & "WHERE" & vbTab & "ID_Akce IN (" & strPromoIDs & ") AND "
                strQuery &= vbCrLf & vbTab & vbTab & "ID_Partner =  " & Params.IDPartner

                cmd.CommandText = strQuery

                rdr = cmd.ExecuteReader()

                Do While rdr.Read
                    ' The flags are true only for the stored value 1. QtyPromoItem is parsed as a
                    ' Double and then rounded by CInt using banker's rounding, so 2.5 becomes 2
                    ' and 3.5 becomes 4.
                    Dim exhItem As New ExhaustedItem(rdr("ID"), rdr("CreationDate"), rdr("IDPartner"), rdr("IDPromotion"), rdr("IDPromotionItem"), rdr("ID_RewardItem"),
                                 rdr("IDOrder"), rdr("IDOrderItem"), rdr("IsAccepted").ToString.ToInt32 = 1, rdr("IsRefused").ToString.ToInt32 = 1,
                                 rdr("IsTemporary").ToString.ToInt32 = 1, rdr("Qty").ToString.ToDouble, CInt(rdr("QtyPromoItem").ToString.ToDouble), rdr("TotalAmount").ToString.ToDouble
                                 )
                    ExhaustedItems.Add(exhItem.ID, exhItem)
                Loop
                rdr.Close()

            End Using


        Catch ex As Exception
            ' As in the other loaders, a failure is logged and the load continues with a partial
            ' or empty set.
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Cleanup runs whether or not disposing is true.
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Cancel first, so a running worker stops at its next flag check instead of refilling
            ' the lists that are about to be cleared.
            Cancel()
            ExhaustedItems.Clear()
            PurchasedItems.Clear()
            ' Clears the promotions themselves, the SortedList base of this object.
            Clear()
        End If
        ' Set after cleanup. A second call finds it true and returns without doing anything.
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Always passes True. No finalizer is declared, so the False branch is never reached from this
    ''' class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub

End Class
End Namespace
