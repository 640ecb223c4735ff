Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Documents

  ''' <summary>
  ''' Předek pro implementaci převzatou ze serveru na straně klienta
  ''' </summary>
  <TypeConverter(GetType(ExpandableObjectConverter))>
  Public MustInherit Class DocumentAmount
    Implements IDocumentAmount


#Region "Header Amount"

#Region "Abstraktní metody"
    ''' <summary>
    ''' Must load ItemAmounts and the calculation settings before RecalculateAmount_CalculateValues
    ''' runs.
    ''' </summary>
    Protected MustOverride Sub RecalculateAmount_ReloadForRecalculation()
    ''' <summary>
    ''' Called only when saving, after calculation and before RecalculateAmount_SaveAll.
    ''' </summary>
    Protected MustOverride Sub RecalculateAmount_ClearOldValues()
    Protected MustOverride Sub RecalculateAmount_SaveAll()
#End Region

    ''' <summary>
    ''' Obsahuje jednotlivé položky dokladu
    ''' </summary>
    Public Property ItemAmounts As List(Of IDocumentItemAmount) Implements IDocumentAmount.ItemAmounts

    ''' <summary>
    ''' Obsahuje součty z položek zadaných na dokladu seskupené podle sazby DPH.
    ''' </summary>
    Public Property ItemsGroupedByVAT As SortedList(Of Decimal, VATOverviewItem) Implements IDocumentAmount.ItemsGroupedByVAT
    ''' <summary>
    ''' Regular overview lines keyed by VAT rate, at most one per rate.
    ''' </summary>
    Private Property VATOverviewRegularItems As SortedList(Of Decimal, VATOverviewItem)
    ''' <summary>
    ''' Rounding lines kept separate from the overview. In the single line mode they are not the
    ''' same objects as the overview lines.
    ''' </summary>
    Public Property RoundingItems As SortedList(Of Decimal, VATOverviewItem) Implements IDocumentAmount.RoundingItems
    ''' <summary>
    ''' Rounding overview lines keyed by VAT rate, at most one per rate.
    ''' </summary>
    Private Property VATOverviewRoundingItems As SortedList(Of Decimal, VATOverviewItem)
    ''' <summary>
    ''' All overview lines in insertion order, after any merging. The totals are summed from this
    ''' list.
    ''' </summary>
    Private Property VATOverviewItems As List(Of VATOverviewItem)

    ''' <summary>
    ''' Určuje, z čeho se počítají sumy DPH v přehledu DPH (z položek, z přehledu sazeb, z ceny s DPH,
    ''' případně u účtenky z ceny s DPH a u ostatních dokladů ze základu).
    ''' </summary>
    Public Property VATSource As VATSources Implements IDocumentAmount.VATSource

    ''' <summary>
    ''' Definuje spôsob ako sa vypočítajú zahraničné ceny položiek.
    ''' </summary>
    Public Property ForeignVATCalculationType As ForeignVATCalculationTypes Implements IDocumentAmount.ForeignVATCalculationType

    ''' <summary>
    ''' Určuje, zda při přepočtu cizí měny na základní jde o dělení nebo násobení.
    ''' </summary>
    Public Property ExRateDivide As Boolean Implements IDocumentAmount.ExRateDivide

    ''' <summary>
    ''' Určuje, na kolik desetinných míst se zaokrouhluje DPH. Typicky se jedná o hodnotu 2, tj. na haléře.
    ''' </summary>
    Public Property RoundingDigitsVAT As Integer Implements IDocumentAmount.RoundingDigitsVAT

    Public Property TolerancePercent As Decimal Implements IDocumentAmount.TolerancePercent

    Public ReadOnly Property Tolerance As Decimal Implements IDocumentAmount.Tolerance
      Get
        ' Tolerance is a share of Total. Example: Total 1000 with TolerancePercent 0.5 gives 5.
        Return Total * TolerancePercent / 100
      End Get
    End Property

    ''' <summary>
    ''' Indikuje, že se zaokrouhlení v přehledu DPH rozpočítá do jednotlivých sazeb DPH. Jinak vznikne jedna položka zaokrouhlení se sazbou 0.
    ''' </summary>
    Public Property SplitRoundingItemsInVATOverview As Boolean Implements IDocumentAmount.SplitRoundingItemsInVATOverview

    ''' <summary>
    ''' Slučuje položky přehledu DPH se stejnou sazbou DPH.
    ''' </summary>
    Public Property MergeVATOverviewItemByVATRate As Boolean Implements IDocumentAmount.MergeVATOverviewItemByVATRate

    ''' <summary>
    ''' Určuje základní měnu, v které se doklad počítá.
    ''' </summary>
    Public Property CurrencyID As Currencies Implements IDocumentAmount.CurrencyID

    ''' <summary>
    ''' Určuje jaká měna je použita jako cizí. Pokud je shodná s měnou hlavní, pak se jedná o klasický pohled bez cizí měny.
    ''' </summary>
    Public Property CurrencyForeignID As Currencies Implements IDocumentAmount.CurrencyForeignID

    ''' <summary>
    ''' Uchovává metodu, pomocí které se má provádět zaokrouhlení.
    ''' </summary>
    Public Property RoundingStyle As RoundStyle Implements IDocumentAmount.RoundingStyle

    ''' <summary>
    ''' Uchovává způsob zaokrouhlování.
    ''' </summary>
    Public Property RoundingType As RoundType Implements IDocumentAmount.RoundingType

    ''' <summary>
    ''' Určuje typ cen položek (včetně DPH, bez DPH, přenesená daňová povinnost).
    ''' </summary>
    Public Property PriceType As TypCeny Implements IDocumentAmount.PriceType

    ''' <summary>
    ''' Určuje, jaký kurz použít k přepočtům mezi základní a cizí měnou
    ''' </summary>
    Public Property ExRate As Decimal Implements IDocumentAmount.ExRate

    ''' <summary>
    ''' Obsahuje konečný typ dokladu.
    ''' </summary>
    Public Property FinalDocumentType As DocumentType Implements IDocumentAmount.FinalDocumentType

    ''' <summary>
    ''' Určuje, zda partner, kterému je doklad vydáván používá jinou měnu než má doklad.
    ''' </summary>
    Public ReadOnly Property IsForeignCurrency As Boolean Implements IDocumentAmount.IsForeignCurrency
      Get
        If Not CurrencyID = CurrencyForeignID Then Return True Else Return False

      End Get
    End Property

    ''' <summary>
    ''' Obsahuje zaokrouhlenou cenu bez DPH v základní měně
    ''' </summary>
    Public Property TotalWithoutVAT As Decimal Implements IDocumentAmount.TotalWithoutVAT

    ''' <summary>
    ''' Obsahuje zaokrouhlenou hodnotu DPH z položek.
    ''' </summary>
    Public Property TotalVAT As Decimal Implements IDocumentAmount.TotalVAT

    ''' <summary>
    ''' Obsahuje cenu s DPH v základní měně bez položek zaokrouhlení
    ''' </summary>
    Public Property TotalWithVAT As Decimal Implements IDocumentAmount.TotalWithVAT

    ''' <summary>
    ''' Obsahuje sumu z položek zaokrouhlení v základní měně bez DPH
    ''' </summary>
    Public Property RoundingsWithoutVAT As Decimal Implements IDocumentAmount.RoundingsWithoutVAT

    ''' <summary>
    ''' Obsahuje hodnotu DPH sumy zaokrouhlení v základní měně
    ''' </summary>
    Public Property RoundingsVAT As Decimal Implements IDocumentAmount.RoundingsVAT

    ''' <summary>
    ''' Obsahuje sumu zaokrouhlení v základní měně v ceně s DPH.
    ''' </summary>
    Public Property RoundingsWithVAT As Decimal Implements IDocumentAmount.RoundingsWithVAT

    ''' <summary>
    ''' Obsahuje zálohy s DPH v základní měně
    ''' </summary>
    Public Property InAdvanceWithVAT As Decimal Implements IDocumentAmount.InAdvanceWithVAT

    ''' <summary>
    ''' Obsahuje zaokrouhlenou cenu k zaplacení v základní měně
    ''' </summary>
    Public Property Total As Decimal Implements IDocumentAmount.Total

    ''' <summary>
    ''' Obsahuje zaplacenou částku v základní měně
    ''' </summary>
    Public Property PaidAmount As Decimal Implements IDocumentAmount.PaidAmount

    ''' <summary>
    ''' Obsahuje zbývající cenu k zaplacení v základní měně
    ''' </summary>
    Public ReadOnly Property PaidRemaining As Decimal Implements IDocumentAmount.PaidRemaining
      Get
        ' Negative when more than Total has been paid.
        Return Total - PaidAmount
      End Get
    End Property


    ''' <summary>
    ''' Obsahuje zaokrouhlenou cenu bez DPH v cizí měně
    ''' </summary>
    Public Property TotalWithoutVATForeign As Decimal Implements IDocumentAmount.TotalWithoutVATForeign

    ''' <summary>
    ''' Obsahuje zaokrouhlenou hodnotu DPH z položek v cizí měně.
    ''' </summary>
    Public Property TotalVATForeign As Decimal Implements IDocumentAmount.TotalVATForeign

    ''' <summary>
    ''' Obsahuje cenu s DPH v cizí měně bez položek zaokrouhlení
    ''' </summary>
    Public Property TotalWithVATForeign As Decimal Implements IDocumentAmount.TotalWithVATForeign


    ''' <summary>
    ''' Obsahuje sumu položek zaokrouhlení v cizí měně bez DPH
    ''' </summary>
    Public Property RoundingsWithoutVATForeign As Decimal Implements IDocumentAmount.RoundingsWithoutVATForeign

    ''' <summary>
    ''' Obsahuje zaokrouhlenou hodnotu DPH zaokrouhlení v cizí měně.
    ''' </summary>
    Public Property RoundingsVATForeign As Decimal Implements IDocumentAmount.RoundingsVATForeign

    ''' <summary>
    ''' Obsahuje sumu položek zaokrouhlení v cizí měně v ceně s DPH
    ''' </summary>
    Public Property RoundingsWithVATForeign As Decimal Implements IDocumentAmount.RoundingsWithVATForeign

    ''' <summary>
    ''' Obsahuje zálohy s DPH v cizí měně
    ''' </summary>
    Public Property InAdvanceWithVATForeign As Decimal Implements IDocumentAmount.InAdvanceWithVATForeign


    ''' <summary>
    ''' Obsahuje zaokrouhlenou cenu k zaplacení v cizí měně
    ''' </summary>
    Public Property TotalForeign As Decimal Implements IDocumentAmount.TotalForeign


    ''' <summary>
    ''' Obsahuje zaplacenou částku v cizí měně
    ''' </summary>
    Public Property PaidAmountForeign As Decimal Implements IDocumentAmount.PaidAmountForeign

    ''' <summary>
    ''' Obsahuje zbývající cenu k zaplacení v cizí měně
    ''' </summary>
    Public ReadOnly Property PaidRemainingForeign As Decimal Implements IDocumentAmount.PaidRemainingForeign
      Get
        Return TotalForeign - PaidAmountForeign
      End Get
    End Property

    Public ReadOnly Property PaymentState As PaymentStates Implements IDocumentAmount.PaymentState
      Get
        ' Counts as paid when the remaining amount is within the tolerance either way. With
        ' TolerancePercent 0 only an exact payment qualifies. With Total 0 and nothing paid the
        ' state is Paid. An overpayment beyond the tolerance is reported as Partially.
        If Math.Abs(Me.PaidRemaining) <= Math.Abs(Me.Tolerance) Then Return PaymentStates.Paid
        If Math.Abs(Me.PaidAmount) > 0.0 Then Return PaymentStates.Partially
        Return PaymentStates.Unpaid
      End Get
    End Property

    Public Sub RefillVATOverviewItems(ByVal Items As List(Of VATOverviewItem)) Implements IDocumentAmount.RefillVATOverviewItems
      ' If an item with a duplicate rate throws partway through, the lists stay partly filled.
      Me.VATOverviewRegularItems.Clear()
      Me.VATOverviewRoundingItems.Clear()
      Me.VATOverviewItems.Clear()
      For Each Item As VATOverviewItem In Items
        Me.AddVATOverviewItem(Item)
      Next

    End Sub

    Public Sub AddVATOverviewItem(ByVal Item As VATOverviewItem) Implements IDocumentAmount.AddVATOverviewItem
      ' Adds without merging, unlike AddVATOverviewItemWithPossibleMerging. A second item of the
      ' same rate and kind makes SortedList.Add throw ArgumentException.
      If Item.IsRounding Then Me.VATOverviewRoundingItems.Add(Item.VATRateValue, Item) Else Me.VATOverviewRegularItems.Add(Item.VATRateValue, Item)
      Me.VATOverviewItems.Add(Item)
    End Sub

    ''' <summary>
    ''' Přidá položku do přehledu DPH. Je-li povoleno slučování, sloučí ji s existující položkou se stejnou sazbou DPH.
    ''' </summary>
    ''' <param name="Item"></param>
    Private Sub AddVATOverviewItemWithPossibleMerging(ByVal Item As VATOverviewItem)

      ' The item goes into the sorted list as passed, even when it is merged below. A merge
      ' changes the earlier item in place, and that object is also held in VATOverviewRegularItems
      ' or VATOverviewRoundingItems. A rounding line merged into a regular line of the same rate
      ' therefore also changes the regular entry. A second item of the same rate and kind throws
      ' on Add before any merge happens.
      If Item.IsRounding Then Me.VATOverviewRoundingItems.Add(Item.VATRateValue, Item) Else Me.VATOverviewRegularItems.Add(Item.VATRateValue, Item)

      Dim SearchedItem As VATOverviewItem = Nothing

      For Each tmp As VATOverviewItem In Me.VATOverviewItems
        ' Finds the first line with the same rate, whether it is a rounding line or not.
        If tmp.VATRateValue = Item.VATRateValue Then
          SearchedItem = tmp
          Exit For
        End If
      Next

      If SearchedItem Is Nothing OrElse Me.MergeVATOverviewItemByVATRate = False Then
        'Položka se stejnou sazbou DPH neexistuje nebo slučování není povoleno.
        Me.VATOverviewItems.Add(Item)

      Else
        'Sloučení s existující položkou se stejnou sazbou DPH.
        'Pokud některá ze slučovaných položek není zaokrouhlením, výsledná položka také není.
        If Not Item.IsRounding Then SearchedItem.IsRounding = False

        ' Both currencies and the rounding errors are summed. VATRateName and VATRateValue stay
        ' those of the existing line.
        SearchedItem.PriceWithoutVAT += Item.PriceWithoutVAT
        SearchedItem.PriceVAT += Item.PriceVAT
        SearchedItem.PriceWithVAT += Item.PriceWithVAT
        SearchedItem.PriceVATRoundErr += Item.PriceVATRoundErr

        SearchedItem.PriceWithoutVATForeign += Item.PriceWithoutVATForeign
        SearchedItem.PriceVATForeign += Item.PriceVATForeign
        SearchedItem.PriceWithVATForeign += Item.PriceWithVATForeign
        SearchedItem.PriceVATRoundErrForeign += Item.PriceVATRoundErrForeign
      End If

    End Sub

    ''' <summary>
    ''' Vrací všechny položky přehledu DPH.
    ''' </summary>
    Public Function GetVATOverviewItems() As List(Of VATOverviewItem) Implements IDocumentAmount.GetVATOverviewItems
      ' Returns the internal list itself. Changes to it do not update the sorted lists or the
      ' totals.
      Return Me.VATOverviewItems
    End Function

#End Region

    ''' <summary>
    ''' Generický konstruktor. Nastavuje defaultní hodnoty pro DPH.
    ''' </summary>
    Public Sub New()
      Me.ItemAmounts = New List(Of IDocumentItemAmount)
      Me.ItemsGroupedByVAT = New SortedList(Of Decimal, VATOverviewItem)
      Me.VATOverviewRegularItems = New SortedList(Of Decimal, VATOverviewItem)
      Me.RoundingItems = New SortedList(Of Decimal, VATOverviewItem)
      Me.VATOverviewRoundingItems = New SortedList(Of Decimal, VATOverviewItem)
      Me.VATOverviewItems = New List(Of VATOverviewItem)
      ' With ExRate 1 and both currencies _notset, conversions leave amounts unchanged and
      ' IsForeignCurrency is false until configured.
      Me.VATSource = VATSources.ByItems
      Me.ForeignVATCalculationType = Documents.ForeignVATCalculationTypes.AllFromItems
      Me.ExRateDivide = False
      Me.RoundingDigitsVAT = 2
      Me.TolerancePercent = 0
      Me.SplitRoundingItemsInVATOverview = False
      Me.MergeVATOverviewItemByVATRate = False

      Me.CurrencyID = Currencies._notset
      Me.CurrencyForeignID = Currencies._notset
      Me.RoundingStyle = Documents.RoundStyle.Nezaokrouhlovat
      Me.RoundingType = Documents.RoundType.Math
      Me.PriceType = Documents.TypCeny.VcetneDPH
      Me.ExRate = 1
      Me.FinalDocumentType = Documents.DocumentType.NA_
      Me.TotalWithoutVAT = 0
      TotalVAT = 0
      TotalWithVAT = 0
      RoundingsWithoutVAT = 0
      RoundingsVAT = 0
      RoundingsWithVAT = 0
      InAdvanceWithVAT = 0
      Total = 0
      PaidAmount = 0
      TotalWithoutVATForeign = 0
      TotalVATForeign = 0
      TotalWithVATForeign = 0
      RoundingsWithoutVATForeign = 0
      RoundingsVATForeign = 0
      RoundingsWithVATForeign = 0
      InAdvanceWithVATForeign = 0
      TotalForeign = 0
      PaidAmountForeign = 0
    End Sub

    ''' <summary>
    ''' Metoda je určena pro výpočet součtových hlaviček.
    ''' Přepočítává z položek dokladu součty a uvádí je do vlastností stejného objektu.
    ''' </summary>
    Public Sub RecalculateAmount() Implements IDocumentAmount.RecalculateAmount
      Me.RecalculateAmount(False)
    End Sub

    ''' <summary>
    ''' Metoda je určena pro výpočet součtových hlaviček.
    ''' Přepočítává z položek dokladu součty a uvádí je do vlastností stejného objektu. Volitelně výsledky uloží.
    ''' </summary>
    Public Sub RecalculateAmount(ByVal Save As Boolean) Implements IDocumentAmount.RecalculateAmount

      Me.RecalculateAmount_ReloadForRecalculation()
      Me.RecalculateAmount_CalculateValues()

      ' Old values are cleared and the new ones saved only after the whole calculation has
      ' finished.
      If Save Then
        Me.RecalculateAmount_ClearOldValues()
        Me.RecalculateAmount_SaveAll()

      End If

    End Sub

#Region "Celkovy prepocet"

    Private Sub RecalculateAmount_CalculateValues()

      ' All four stores are cleared before rebuilding. SortedList.Add throws ArgumentException on
      ' a VAT rate already present, so a second recalculation without clearing would fail.
      Me.ItemsGroupedByVAT.Clear()

      Me.VATOverviewRegularItems.Clear()
      Me.VATOverviewRoundingItems.Clear()
      Me.VATOverviewItems.Clear()

      Me.RoundingItems.Clear()

      Me.RecalculateAmount_CountItemsGroupedByVATRate()
      Me.RecalculateAmount_CountVATOverviewWithoutRoundings()
      Me.RecalculateAmount_CountDocumentValues()
      ' Must run after the first RecalculateAmount_CountDocumentValues and after the regular
      ' overview lines exist. It reads TotalWithVATForeign and VATOverviewRegularItems.
      Me.RecalculateAmount_CountRoundingItems()
      ' The second pass is required. The first pass runs before any rounding lines exist, so it
      ' sets TotalWithVATForeign without roundings, and RecalculateAmount_CountRoundingItems
      ' rounds that value. This pass then folds the new rounding lines into Total and the
      ' Roundings* properties. Without it, Total would exclude the rounding.
      Me.RecalculateAmount_CountDocumentValues()

    End Sub

#End Region

#Region "Seskupeni po sazbach"
    ''' <summary>
    ''' Seskupuje položky po sazbách DPH.
    ''' </summary>
    Public Sub RecalculateAmount_CountItemsGroupedByVATRate() Implements IDocumentAmount.RecalculateAmount_CountItemsGroupedByVATRate
      'Musíme uvážit Cenu Včetně DPH nebo Bez DPH

      Select Case Me.PriceType

        Case Documents.TypCeny.VcetneDPH

          ' The loop casts each IDocumentItemAmount to DocumentItemAmount. An element of another
          ' implementing type throws InvalidCastException.
          For Each Item As DocumentItemAmount In Me.ItemAmounts
            'Musíme promítnout i částky přepočtené do cizí měny pro účely grouping. 
            If Not Me.ItemsGroupedByVAT.ContainsKey(Item.VATRate) Then Me.ItemsGroupedByVAT.Add(Item.VATRate, New VATOverviewItem() With {.VATRateValue = Item.VATRate})
            Dim ItemValue As VATOverviewItem = Me.ItemsGroupedByVAT.Item(Item.VATRate)

            ItemValue.PriceWithoutVAT += Item.TotalPriceCustomer
            ItemValue.PriceVAT += Item.VATTotalPriceCustomer
            ItemValue.PriceWithVAT += Item.TotalPriceCustomerIncVAT
            ItemValue.PriceWithoutVATForeign += Item.TotalPriceCustomerForeign
            ItemValue.PriceVATForeign += Item.VATTotalPriceCustomerForeign
            ItemValue.PriceWithVATForeign += Item.TotalPriceCustomerIncVATForeign

          Next

        Case Documents.TypCeny.BezDPH
          For Each Item As DocumentItemAmount In Me.ItemAmounts
            ' Prices without VAT put every item under rate 0 whatever its own rate. No VAT is
            ' summed, and the price with VAT equals the base.
            If Not Me.ItemsGroupedByVAT.ContainsKey(0) Then Me.ItemsGroupedByVAT.Add(0, New VATOverviewItem() With {.VATRateValue = 0})
            Dim ItemValue As VATOverviewItem = Me.ItemsGroupedByVAT.Item(0)
            ItemValue.PriceWithoutVAT += Item.TotalPriceCustomer

            ItemValue.PriceWithVAT += Item.TotalPriceCustomer
            ItemValue.PriceWithoutVATForeign += Item.TotalPriceCustomerForeign
            ItemValue.PriceWithVATForeign += Item.TotalPriceCustomerForeign

          Next


        ' Items are grouped by their rate, but VAT stays zero and the price with VAT equals the
        ' base. Sources that recompute VAT from the rate key, such as ByVATList, still derive VAT
        ' from the rate.
        Case Documents.TypCeny.PrenosDPH

          For Each Item As DocumentItemAmount In Me.ItemAmounts
            If Not Me.ItemsGroupedByVAT.ContainsKey(Item.VATRate) Then Me.ItemsGroupedByVAT.Add(Item.VATRate, New VATOverviewItem() With {.VATRateValue = Item.VATRate})
            Dim ItemValue As VATOverviewItem = Me.ItemsGroupedByVAT.Item(Item.VATRate)

            ItemValue.PriceWithoutVAT += Item.TotalPriceCustomer
            ItemValue.PriceWithVAT += Item.TotalPriceCustomer
            ItemValue.PriceWithoutVATForeign += Item.TotalPriceCustomerForeign
            ItemValue.PriceWithVATForeign += Item.TotalPriceCustomerForeign

          Next

      End Select


    End Sub
#End Region

#Region "Sumarne prepocteni"
    ''' <summary>
    ''' Sumarizuje jednotlivé sazby v hlavičce
    ''' </summary>
    Protected Sub RecalculateAmount_CountVATOverviewWithoutRoundings()

      ' ItemsGroupedByVAT holds one entry per rate, so the regular lines are added in ascending
      ' rate order and never collide in VATOverviewRegularItems.
      For Each ItemValue As VATOverviewItem In Me.ItemsGroupedByVAT.Values
        Me.AddVATOverviewItemWithPossibleMerging(Me.CalculateVATOverviewItem(ItemValue.VATRateValue, "", ItemValue.PriceWithoutVAT, ItemValue.PriceVAT, ItemValue.PriceWithoutVATForeign, ItemValue.PriceVATForeign, False))
      Next


    End Sub

    Protected Sub RecalculateAmount_CountDocumentValues()
      ' Součty bez položek zaokrouhlení
      Dim WithRoundings As VATOverviewItem = Me.SumOfVATOverviewAll
      Dim JustRoundings As VATOverviewItem = Me.SumOfVATOverviewRoundings


      ' Totals exclude the rounding lines by subtracting them from the sum of all lines. In the
      ' first pass the rounding sum is zero.
      Me.TotalWithoutVAT = WithRoundings.PriceWithoutVAT - JustRoundings.PriceWithoutVAT
      Me.TotalVAT = WithRoundings.PriceVAT - JustRoundings.PriceVAT
      Me.TotalWithVAT = WithRoundings.PriceWithVAT - JustRoundings.PriceWithVAT

      Me.RoundingsWithoutVAT = JustRoundings.PriceWithoutVAT
      Me.RoundingsVAT = JustRoundings.PriceVAT
      Me.RoundingsWithVAT = JustRoundings.PriceWithVAT

      ' Total includes the roundings and is reduced by the advance payments. InAdvanceWithVAT is
      ' not computed here and must already be set.
      Me.Total = WithRoundings.PriceWithVAT - Me.InAdvanceWithVAT

      ' zahraniční

      Me.TotalWithoutVATForeign = WithRoundings.PriceWithoutVATForeign - JustRoundings.PriceWithoutVATForeign
      Me.TotalVATForeign = WithRoundings.PriceVATForeign - JustRoundings.PriceVATForeign
      Me.TotalWithVATForeign = WithRoundings.PriceWithVATForeign - JustRoundings.PriceWithVATForeign

      Me.RoundingsWithoutVATForeign = JustRoundings.PriceWithoutVATForeign
      Me.RoundingsVATForeign = JustRoundings.PriceVATForeign
      Me.RoundingsWithVATForeign = JustRoundings.PriceWithVATForeign

      Me.TotalForeign = WithRoundings.PriceWithVATForeign - Me.InAdvanceWithVATForeign

    End Sub

#End Region

#Region "Tvorba sum z jednotlivých sazeb DPH"

    ''' <summary>
    ''' Z předaných hodnot vytvoří položku rekapitulace DPH
    ''' </summary>
    ''' <param name="VATRateValue"></param>
    ''' <param name="VATRateName"></param>
    ''' <param name="PriceBase"></param>
    ''' <param name="PriceVAT"></param>
    ''' <param name="PriceBaseForeign"></param>
    ''' <param name="PriceVATForeign"></param>
    ''' <param name="IsRounding"></param>
    Protected Function CalculateVATOverviewItem(ByVal VATRateValue As Decimal, ByVal VATRateName As String, ByVal PriceBase As Decimal, ByVal PriceVAT As Decimal, ByVal PriceBaseForeign As Decimal, ByVal PriceVATForeign As Decimal, ByVal IsRounding As Boolean) As VATOverviewItem
      Dim Tmp As VATOverviewItem = New VATOverviewItem
      Tmp.VATRateValue = VATRateValue
      Tmp.VATRateName = VATRateName
      Tmp.IsRounding = IsRounding


      ' There is no Case Else. An unlisted VATSource returns a line with only the rate, name and
      ' IsRounding set and all amounts zero.
      Select Case Me.VATSource
        ' Receipts derive base and VAT from the price with VAT. Every other final document type
        ' derives them from the base.
        Case VATSources.InvoiceByNettoAndSimpleInvoiceByBrutto

          Select Case Me.FinalDocumentType

            Case Documents.DocumentType.Receipt

              'Základ přepočítá z totalu
              Dim PriceWITHVAT As Decimal = Math.Round((PriceBase + PriceVAT), Me.RoundingDigitsVAT)
              Dim PriceWITHVATForeign As Decimal = Math.Round((PriceBaseForeign + PriceVATForeign), Me.RoundingDigitsVAT)
              ' The coefficient extracts VAT from a price with VAT. At rate 21 it is 21 / 121 ≈
              ' 0.1736, so a gross of 121.00 gives VAT 21.00 and a base of 100.00. The base is
              ' always the remainder, so base plus VAT equals gross.
              Dim VATShareOfGross As Decimal = VATRateValue / (VATRateValue + 100)

              Select Case Me.ForeignVATCalculationType
                Case ForeignVATCalculationTypes.BaseFromForeign

                  'Hodnoty v základní měně se přepočítají z ceny s DPH v cizí měně.
                  If Me.ExRateDivide Then
                    Tmp.PriceWithVAT = Math.Round(PriceWITHVATForeign / Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                    Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)
                  Else
                    Tmp.PriceWithVAT = Math.Round(PriceWITHVATForeign * Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                    Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)
                  End If

                  Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                  Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)


                Case ForeignVATCalculationTypes.ForeignFromBase

                  'Prepočíta si cenu s DPH v základnej mene a následne si dopočíta sumu DPH.
                  Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)
                  Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                  Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)

                  If Me.ExRateDivide Then
                    Tmp.PriceWithVATForeign = Math.Round(PriceWITHVAT * Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                    Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
                  Else
                    ' Without ExRateDivide a foreign amount is home / ExRate, and with it home ×
                    ' ExRate. This is the reverse of the home conversion. ExRate must not be 0 on
                    ' the dividing side.
                    Tmp.PriceWithVATForeign = Math.Round(PriceWITHVAT / Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                    Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
                  End If


                Case ForeignVATCalculationTypes.AllFromItems

                  Tmp.PriceWithVAT = PriceWITHVAT
                  Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                  Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)



                  Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                  Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)


                Case Else

                  'Výchozí výpočet z ceny s DPH v obou měnách.
                  Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)
                  Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                  Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)

                  Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                  Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)


              End Select


            Case Else

              ' Gross is base × (1 + rate / 100), for example 100 at rate 21 gives 121.00. It is
              ' held as a Double, so later subtractions with Decimal values run in Double and are
              ' rounded again by Math.Round.
              Dim PriceWITHVAT As Double = Math.Round(PriceBase * (1 + (VATRateValue / 100)), Me.RoundingDigitsVAT)
              Dim PriceWITHVATForeign As Double = Math.Round(PriceBaseForeign * (1 + (VATRateValue / 100)), Me.RoundingDigitsVAT)

              Select Case Me.ForeignVATCalculationType

                Case ForeignVATCalculationTypes.BaseFromForeign

                  'Hodnoty v základní měně se přepočítají ze základu v cizí měně.
                  If Me.ExRateDivide Then
                    Tmp.PriceWithoutVAT = Math.Round(PriceBaseForeign / Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVAT = Math.Round(Tmp.PriceWithoutVAT * (VATRateValue / 100), Me.RoundingDigitsVAT)
                    Tmp.PriceWithVAT = Math.Round(Tmp.PriceWithoutVAT + Tmp.PriceVAT, Me.RoundingDigitsVAT)
                  Else
                    Tmp.PriceWithoutVAT = Math.Round(PriceBaseForeign * Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVAT = Math.Round(Tmp.PriceWithoutVAT * (VATRateValue / 100), Me.RoundingDigitsVAT)
                    Tmp.PriceWithVAT = Math.Round(Tmp.PriceWithoutVAT + Tmp.PriceVAT, Me.RoundingDigitsVAT)
                  End If

                  Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
                  ' VAT is the rounded gross minus the base, so base plus VAT equals the stored
                  ' gross.
                  Tmp.PriceVATForeign = Math.Round(PriceWITHVATForeign - PriceBaseForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)


                Case ForeignVATCalculationTypes.ForeignFromBase

                  'Hodnoty v cizí měně se přepočítají ze základu v základní měně.
                  Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
                  Tmp.PriceVAT = Math.Round(PriceWITHVAT - PriceBase, Me.RoundingDigitsVAT)
                  Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

                  If Me.ExRateDivide Then
                    Tmp.PriceWithoutVATForeign = Math.Round(PriceBase * Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithoutVATForeign * (VATRateValue / 100), Me.RoundingDigitsVAT)
                    Tmp.PriceWithVATForeign = Math.Round(Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
                  Else
                    Tmp.PriceWithoutVATForeign = Math.Round(PriceBase / Me.ExRate, Me.RoundingDigitsVAT)
                    Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithoutVATForeign * (VATRateValue / 100), Me.RoundingDigitsVAT)
                    Tmp.PriceWithVATForeign = Math.Round(Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
                  End If


                Case ForeignVATCalculationTypes.AllFromItems

                  Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
                  Tmp.PriceVAT = Math.Round(PriceWITHVAT - PriceBase, Me.RoundingDigitsVAT)
                  Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

                  Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceVATForeign = Math.Round(PriceWITHVATForeign - PriceBaseForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

                Case Else

                  'Výchozí výpočet ze základu v obou měnách.
                  Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
                  Tmp.PriceVAT = Math.Round(PriceWITHVAT - PriceBase, Me.RoundingDigitsVAT)
                  Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

                  Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceVATForeign = Math.Round(PriceWITHVATForeign - PriceBaseForeign, Me.RoundingDigitsVAT)
                  Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

              End Select

          End Select

        Case VATSources.ByItems
          ' In the ByItems source this recomputed price with VAT feeds only the rounding errors.
          ' The stored amounts come from the summed item base and VAT.
          Dim PriceWITHVAT As Double = Math.Round(PriceBase * (1 + (VATRateValue / 100)), Me.RoundingDigitsVAT)
          Dim PriceWITHVATForeign As Double = Math.Round(PriceBaseForeign * (1 + (VATRateValue / 100)), Me.RoundingDigitsVAT)

          Select Case Me.ForeignVATCalculationType

            Case ForeignVATCalculationTypes.BaseFromForeign

              'Hodnoty v základní měně se přepočítají ze základu v cizí měně.
              If Me.ExRateDivide Then
                Tmp.PriceWithoutVAT = Math.Round(PriceBaseForeign / Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVAT = Math.Round(Tmp.PriceWithoutVAT * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVAT = Math.Round(Tmp.PriceWithoutVAT + Tmp.PriceVAT, Me.RoundingDigitsVAT)
              Else
                Tmp.PriceWithoutVAT = Math.Round(PriceBaseForeign * Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVAT = Math.Round(Tmp.PriceWithoutVAT * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVAT = Math.Round(Tmp.PriceWithoutVAT + Tmp.PriceVAT, Me.RoundingDigitsVAT)
              End If


              Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
              ' In BaseFromForeign the foreign VAT is taken from the items, while the home VAT is
              ' recomputed from the converted base.
              Tmp.PriceVATForeign = Math.Round(PriceVATForeign, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceBaseForeign + PriceVATForeign, Me.RoundingDigitsVAT)


              ' The rounding error is the rounded base plus the rounded VAT minus the price with
              ' VAT recomputed from the base. Example: base 0.06 and summed item VAT 0.02 at rate
              ' 21 give 0.06 × 1.21 = 0.0726, rounded to 0.07, so the error is 0.06 + 0.02 − 0.07
              ' = 0.01.
              Tmp.PriceVATRoundErr = Tmp.PriceWithoutVAT + Tmp.PriceVAT - PriceWITHVAT
              Tmp.PriceVATRoundErrForeign = Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign - PriceWITHVATForeign


            Case ForeignVATCalculationTypes.ForeignFromBase

              'Hodnoty v cizí měně se přepočítají ze základu v základní měně.
              Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceVAT = Math.Round(PriceVAT, Me.RoundingDigitsVAT)
              Tmp.PriceWithVAT = Math.Round(PriceBase + PriceVAT, Me.RoundingDigitsVAT)

              If Me.ExRateDivide Then
                Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithoutVAT * Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithoutVATForeign * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVATForeign = Math.Round(Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
              Else
                Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithoutVAT / Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithoutVATForeign * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVATForeign = Math.Round(Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
              End If


              Tmp.PriceVATRoundErr = Tmp.PriceWithoutVAT + Tmp.PriceVAT - PriceWITHVAT
              Tmp.PriceVATRoundErrForeign = Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign - PriceWITHVATForeign

            Case ForeignVATCalculationTypes.AllFromItems

              Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceVAT = Math.Round(PriceVAT, Me.RoundingDigitsVAT)
              Tmp.PriceWithVAT = Math.Round(PriceBase + PriceVAT, Me.RoundingDigitsVAT)

              ' Unlike the two conversion branches above, the error here is taken from the
              ' unrounded inputs PriceBase and PriceVAT.
              Tmp.PriceVATRoundErr = PriceBase + PriceVAT - PriceWITHVAT

              Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceVATForeign = Math.Round(PriceVATForeign, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceBaseForeign + PriceVATForeign, Me.RoundingDigitsVAT)

              Tmp.PriceVATRoundErrForeign = PriceBaseForeign + PriceVATForeign - PriceWITHVATForeign


            Case Else
              Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceVAT = Math.Round(PriceVAT, Me.RoundingDigitsVAT)
              Tmp.PriceWithVAT = Math.Round(PriceBase + PriceVAT, Me.RoundingDigitsVAT)

              Tmp.PriceVATRoundErr = PriceBase + PriceVAT - PriceWITHVAT

              Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceVATForeign = Math.Round(PriceVATForeign, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceBaseForeign + PriceVATForeign, Me.RoundingDigitsVAT)

              Tmp.PriceVATRoundErrForeign = PriceBaseForeign + PriceVATForeign - PriceWITHVATForeign

          End Select


        Case VATSources.ByVATList

          Dim PriceWITHVAT As Double = Math.Round(PriceBase * (1 + (VATRateValue / 100)), Me.RoundingDigitsVAT)
          Dim PriceWITHVATForeign As Double = Math.Round(PriceBaseForeign * (1 + (VATRateValue / 100)), Me.RoundingDigitsVAT)

          Select Case Me.ForeignVATCalculationType

            Case ForeignVATCalculationTypes.BaseFromForeign

              'Hodnoty v základní měně se přepočítají ze základu v cizí měně.
              If Me.ExRateDivide Then
                Tmp.PriceWithoutVAT = Math.Round(PriceBaseForeign / Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVAT = Math.Round(Tmp.PriceWithoutVAT * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVAT = Math.Round(Tmp.PriceWithoutVAT + Tmp.PriceVAT, Me.RoundingDigitsVAT)
              Else
                Tmp.PriceWithoutVAT = Math.Round(PriceBaseForeign * Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVAT = Math.Round(Tmp.PriceWithoutVAT * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVAT = Math.Round(Tmp.PriceWithoutVAT + Tmp.PriceVAT, Me.RoundingDigitsVAT)
              End If

              Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceVATForeign = Math.Round(PriceWITHVATForeign - PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)


            Case ForeignVATCalculationTypes.ForeignFromBase

              'Hodnoty v cizí měně se přepočítají ze základu v základní měně.
              Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceVAT = Math.Round(PriceWITHVAT - PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

              If Me.ExRateDivide Then
                Tmp.PriceWithoutVATForeign = Math.Round(PriceBase * Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithoutVATForeign * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVATForeign = Math.Round(Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
              Else
                Tmp.PriceWithoutVATForeign = Math.Round(PriceBase / Me.ExRate, Me.RoundingDigitsVAT)
                Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithoutVATForeign * (VATRateValue / 100), Me.RoundingDigitsVAT)
                Tmp.PriceWithVATForeign = Math.Round(Tmp.PriceWithoutVATForeign + Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
              End If


            Case ForeignVATCalculationTypes.AllFromItems

              Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceVAT = Math.Round(PriceWITHVAT - PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

              Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceVATForeign = Math.Round(PriceWITHVATForeign - PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

            Case Else

              Tmp.PriceWithoutVAT = Math.Round(PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceVAT = Math.Round(PriceWITHVAT - PriceBase, Me.RoundingDigitsVAT)
              Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

              Tmp.PriceWithoutVATForeign = Math.Round(PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceVATForeign = Math.Round(PriceWITHVATForeign - PriceBaseForeign, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

          End Select


        Case VATSources.ByBrutto
          'zde neřešíme zaokrouhlení, nevzniká zde prostor pro zaokrouhlení
          Dim PriceWITHVAT As Double = Math.Round(PriceBase + PriceVAT, Me.RoundingDigitsVAT)
          Dim PriceWITHVATForeign As Double = Math.Round(PriceBaseForeign + PriceVATForeign, Me.RoundingDigitsVAT)

          'Základ přepočítá z totalu
          Dim VATShareOfGross As Decimal = Math.Round(VATRateValue / (VATRateValue + 100), 8)

          Select Case Me.ForeignVATCalculationType

            Case ForeignVATCalculationTypes.BaseFromForeign

              If Me.ExRateDivide Then
                Tmp.PriceWithVAT = Math.Round(PriceWITHVATForeign / Me.ExRate, Me.RoundingDigitsVAT)

                'Dopočítá DPH a základ z ceny s DPH
                Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)
              Else
                Tmp.PriceWithVAT = Math.Round(PriceWITHVATForeign * Me.ExRate, Me.RoundingDigitsVAT)

                'Dopočítá DPH a základ z ceny s DPH
                Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
                Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)
              End If

              'V cizí měně.
              '-------------
              Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

              'Dopočítá DPH a základ z ceny s DPH
              Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
              Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)

            Case ForeignVATCalculationTypes.ForeignFromBase

              'Prepočíta si cenu s DPH v základnej mene a následne si dopočíta sumu DPH.
              Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

              'Dopočítá DPH a základ z ceny s DPH
              Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
              Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)

              If Me.ExRateDivide Then
                Tmp.PriceWithVATForeign = Math.Round(PriceWITHVAT * Me.ExRate, Me.RoundingDigitsVAT)

                'Dopočítá DPH a základ z ceny s DPH
                Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
              Else
                Tmp.PriceWithVATForeign = Math.Round(PriceWITHVAT / Me.ExRate, Me.RoundingDigitsVAT)

                'Dopočítá DPH a základ z ceny s DPH
                Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
                Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)
              End If


            Case ForeignVATCalculationTypes.AllFromItems
              Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

              'Dopočítá DPH a základ z ceny s DPH
              Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
              Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)

              'V cizí měně.
              '-------------
              Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

              'Dopočítá DPH a základ z ceny s DPH
              Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
              Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)

            Case Else
              Tmp.PriceWithVAT = Math.Round(PriceWITHVAT, Me.RoundingDigitsVAT)

              'Dopočítá DPH a základ z ceny s DPH
              Tmp.PriceVAT = Math.Round(Tmp.PriceWithVAT * VATShareOfGross, Me.RoundingDigitsVAT)
              Tmp.PriceWithoutVAT = Math.Round(Tmp.PriceWithVAT - Tmp.PriceVAT, Me.RoundingDigitsVAT)
              Tmp.PriceWithVATForeign = Math.Round(PriceWITHVATForeign, Me.RoundingDigitsVAT)

              'Dopočítá DPH a základ z ceny s DPH
              Tmp.PriceVATForeign = Math.Round(Tmp.PriceWithVATForeign * VATShareOfGross, Me.RoundingDigitsVAT)
              Tmp.PriceWithoutVATForeign = Math.Round(Tmp.PriceWithVATForeign - Tmp.PriceVATForeign, Me.RoundingDigitsVAT)

          End Select

      End Select

      Return Tmp
    End Function


    ''' <summary>
    ''' Doplňuje přehled DPH o položky zaokrouhlení
    ''' </summary>
    Protected Sub RecalculateAmount_CountRoundingItems()
      'Dopočítá zaokrouhlení k sumaci

      If Me.SplitRoundingItemsInVATOverview Then
        ' The total difference is taken from the foreign price with VAT, not the home one.
        Dim Roundings As Decimal = TypeExtensions.NxRound(Me.TotalWithVATForeign, Me.RoundingStyle, Me.RoundingType).Cislo_Rozdil 'Rozdíl zaokrouhlení celkové částky
        'Pro každou sazbu DPH připravím řádku zaokrouhlení
        Dim RoundingLines As New SortedList(Of Integer, VATOverviewItem)
        Dim count As Integer = Me.VATOverviewRegularItems.Count
        ' Shares are computed against the regular lines only, so earlier rounding lines do not
        ' affect the split.
        Dim RoundingSum As VATOverviewItem = Me.SumOfVATOverviewWithoutRoundings ' Součet všeho kromě zaokrouhlení

        ' The decimal rate key passes through this Integer and is then used to look up
        ' VATOverviewRegularItems again. Rates here must therefore be whole numbers. A rate such
        ' as 10.5 converts to a different key, and the lookup fails.
        Dim VATRate As Integer
        For Each VATRate_Temp As Decimal In Me.VATOverviewRegularItems.Keys
          VATRate = VATRate_Temp
          Dim VATOverviewItem As VATOverviewItem = New VATOverviewItem
          VATOverviewItem.IsRounding = True
          VATOverviewItem.VATRateValue = VATRate
          VATOverviewItem.VATRateName = Me.VATOverviewRegularItems(VATRate).VATRateName

          ' Every rate except the last gets a share in proportion to its foreign price with VAT.
          ' The last one takes what is left, so the shares add up to the whole difference.
          ' Example: a difference of 0.40 split over rates 12 and 21 with foreign gross 300 and
          ' 100 gives 0.40 × 300 / 400 = 0.30, and 0.10 remains for the last rate. If the foreign
          ' sum is 0 and there are two or more rates, the division throws.
          If Me.VATOverviewRegularItems.IndexOfKey(VATRate) < Me.VATOverviewRegularItems.Count - 1 Then
            'Zaokrouhlení se rozpočítá poměrně podle ceny s DPH v cizí měně
            VATOverviewItem.PriceWithVATForeign = Math.Round((Roundings * Me.VATOverviewRegularItems(VATRate).PriceWithVATForeign) / RoundingSum.PriceWithVATForeign, 2)
          Else
            VATOverviewItem.PriceWithVATForeign = Math.Round(Roundings, 2) 'U poslední položky bereme vše, co zbylo
          End If

          'Základ z ceny s DPH
          VATOverviewItem.PriceWithoutVATForeign = Math.Round(VATOverviewItem.PriceWithVATForeign / (1 + (VATRate / 100)), 2)
          'DPH dopočítat
          VATOverviewItem.PriceVATForeign = VATOverviewItem.PriceWithVATForeign - VATOverviewItem.PriceWithoutVATForeign

          ' The rounding is always computed in the foreign currency and converted to the home
          ' currency. With ExRateDivide the home amount is foreign / ExRate, otherwise foreign ×
          ' ExRate. ExRate must not be 0 when dividing.
          If ExRateDivide Then
            VATOverviewItem.PriceWithVAT = Math.Round(VATOverviewItem.PriceWithVATForeign / Me.ExRate, 2)
          Else
            VATOverviewItem.PriceWithVAT = Math.Round(VATOverviewItem.PriceWithVATForeign * Me.ExRate, 2)
          End If

          ' Base from gross with the same 2 place rounding as in the foreign currency; VAT is
          ' again the remainder.
          VATOverviewItem.PriceWithoutVAT = Math.Round(VATOverviewItem.PriceWithVAT / (1 + (VATRate / 100)), 2)
          VATOverviewItem.PriceVAT = VATOverviewItem.PriceWithVAT - VATOverviewItem.PriceWithoutVAT

          ' The remainder shrinks even when the line is not kept below. This leaves the last rate
          ' exactly the unallocated part.
          Roundings = Roundings - VATOverviewItem.PriceWithVATForeign

          ' A line is kept only if it is non-zero in at least one currency and rounding is
          ' switched on. With RoundStyle.Nezaokrouhlovat no rounding lines are produced.
          If (VATOverviewItem.PriceWithVAT <> 0 Or VATOverviewItem.PriceWithVATForeign <> 0) And Me.RoundingStyle <> RoundStyle.Nezaokrouhlovat Then RoundingLines.Add(VATRate, VATOverviewItem)
        Next

        For Each RoundingVATOverviewItem As VATOverviewItem In RoundingLines.Values
          Me.AddVATOverviewItemWithPossibleMerging(RoundingVATOverviewItem)
          Me.RoundingItems.Add(RoundingVATOverviewItem.VATRateValue, RoundingVATOverviewItem)
        Next


      Else
        'Jedna položka zaokrouhlení se sazbou DPH 0.
        Dim PriceWithVATForeign As TypeExtensions.RoundedNumber = TypeExtensions.NxRound(Me.TotalWithVATForeign, Me.RoundingStyle, Me.RoundingType)
        Dim PriceWithVATFC As Double = 0
        ' The foreign rounding difference is taken before any conversion. The home value below is
        ' derived from it.
        Dim PriceWithVATForCalc As Double = CDbl(PriceWithVATForeign.Cislo_Rozdil)

        If Not Me.ExRateDivide Then
          ' The home amount of the rounding difference is converted with ExRate and rounded with
          ' RoundStyle.Na_001 and RoundType.Math, independent of the document's own rounding
          ' settings.
          PriceWithVATFC = CDbl(TypeExtensions.NxRound(PriceWithVATForeign.Cislo_Rozdil * Me.ExRate, RoundStyle.Na_001, RoundType.Math).Cislo_Zaokrouhlene)
        Else
          PriceWithVATFC = CDbl(TypeExtensions.NxRound(PriceWithVATForeign.Cislo_Rozdil / Me.ExRate, RoundStyle.Na_001, RoundType.Math).Cislo_Zaokrouhlene)
        End If


        'Položka se přidá, jen pokud je rozdíl nenulový a zaokrouhlování je zapnuto.
        If (PriceWithVATFC <> 0 Or PriceWithVATForCalc <> 0) And Me.RoundingStyle <> RoundStyle.Nezaokrouhlovat Then
          ' CalculateVATOverviewItem is called twice, so the overview and RoundingItems get two
          ' separate objects. The overview copy may be merged into an existing rate 0 line. The
          ' RoundingItems copy never is. The home amount goes in as the base and the foreign
          ' difference as the foreign base at rate 0. How they end up depends on VATSource and
          ' ForeignVATCalculationType.
          Me.AddVATOverviewItemWithPossibleMerging(Me.CalculateVATOverviewItem(0, "", PriceWithVATFC, 0, PriceWithVATForCalc, 0, True))
          Me.RoundingItems.Add(0, Me.CalculateVATOverviewItem(0, "", PriceWithVATFC, 0, PriceWithVATForCalc, 0, True))
        End If

      End If

    End Sub

    Protected Function SumOfVATOverviewWithoutRoundings() As VATOverviewItem
      ' Součet běžných položek přehledu DPH (bez zaokrouhlení)

      Dim Total As New VATOverviewItem ' Proměnná pro sečtení všeho dohromady

      For Each TmpVOI As VATOverviewItem In Me.VATOverviewRegularItems.Values
        Total.PriceWithoutVAT += TmpVOI.PriceWithoutVAT
        Total.PriceVAT += TmpVOI.PriceVAT
        Total.PriceWithVAT += TmpVOI.PriceWithVAT
        Total.PriceWithoutVATForeign += TmpVOI.PriceWithoutVATForeign
        Total.PriceVATForeign += TmpVOI.PriceVATForeign
        Total.PriceWithVATForeign += TmpVOI.PriceWithVATForeign

      Next

      Return Total

    End Function

    Protected Function SumOfVATOverviewRoundings() As VATOverviewItem
      ' Součet položek zaokrouhlení v přehledu DPH

      Dim Total As New VATOverviewItem ' Proměnná pro sečtení všeho dohromady

      For Each TmpVOI As VATOverviewItem In Me.VATOverviewRoundingItems.Values
        Total.PriceWithoutVAT += TmpVOI.PriceWithoutVAT
        Total.PriceVAT += TmpVOI.PriceVAT
        Total.PriceWithVAT += TmpVOI.PriceWithVAT
        Total.PriceWithoutVATForeign += TmpVOI.PriceWithoutVATForeign
        Total.PriceVATForeign += TmpVOI.PriceVATForeign
        Total.PriceWithVATForeign += TmpVOI.PriceWithVATForeign

      Next

      Return Total

    End Function

    Protected Function SumOfVATOverviewAll() As VATOverviewItem
      ' Součet všech položek přehledu DPH včetně zaokrouhlení

      Dim Total As New VATOverviewItem ' Proměnná pro sečtení všeho dohromady

      ' Sums the merged list VATOverviewItems, so merged lines count once. PriceVATRoundErr values
      ' are not summed by any of these totals.
      For Each TmpVOI As VATOverviewItem In Me.VATOverviewItems
        Total.PriceWithoutVAT += TmpVOI.PriceWithoutVAT
        Total.PriceVAT += TmpVOI.PriceVAT
        Total.PriceWithVAT += TmpVOI.PriceWithVAT
        Total.PriceWithoutVATForeign += TmpVOI.PriceWithoutVATForeign
        Total.PriceVATForeign += TmpVOI.PriceVATForeign
        Total.PriceWithVATForeign += TmpVOI.PriceWithVATForeign

      Next

      Return Total

    End Function

#End Region

  End Class

End Namespace
