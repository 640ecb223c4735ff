Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Documents

Namespace Documents
    ''' <summary>
    ''' Dokladová částka a její rozdělení do položek a rozpisu DPH
    ''' - spojovací interface pro Doklady a pro DokladPolozka
    ''' </summary>
    Public Interface IDocumentAmount
        Property ItemAmounts As List(Of IDocumentItemAmount)
        ''' <summary>
        ''' SortedList orders entries by the Decimal key and throws on a duplicate key in Add, so
        ''' there is one entry per key.
        ''' </summary>
        Property ItemsGroupedByVAT As SortedList(Of Decimal, VATOverviewItem)
        ''' <summary>
        ''' Keyed and ordered like ItemsGroupedByVAT, with the same one-entry-per-key rule.
        ''' </summary>
        Property RoundingItems As SortedList(Of Decimal, VATOverviewItem)

        'Zdroj informací pro určení DPH doklady
        Property VATSource As VATSources
        'Přepočet mezi cizí měnou dle nastaveného kurzu v položce dokladu (jinak v souhrnu dokladu)
        Property ForeignVATCalculationType As ForeignVATCalculationTypes
        'Kurz se počítá jako podíl
        Property ExRateDivide As Boolean

        Property RoundingDigitsVAT As Integer

        'Procentuální tolerance u fiskálních paragonů
        Property TolerancePercent As Decimal
        ReadOnly Property Tolerance As Decimal

        'Položky zaokrouhlení u kterých přiložit daň v každé samostatné VAT overview
        Property SplitRoundingItemsInVATOverview As Boolean
        'Sečítat položky VAT Overview, pokud je sazba DPH stejná?
        Property MergeVATOverviewItemByVATRate As Boolean

        ''' <summary>
        ''' Currencies has no member 0, so an unassigned currency matches nothing; set both
        ''' explicitly.
        ''' </summary>
        Property CurrencyID As Currencies
        Property CurrencyForeignID As Currencies
        Property RoundingStyle As RoundStyle
        Property RoundingType As RoundType

        Property PriceType As TypCeny
        ''' <summary>
        ''' Decimal here but Double on IDocumentItemAmount.ExRate; converting between them can
        ''' change the last digits.
        ''' </summary>
        Property ExRate As Decimal

        Property FinalDocumentType As DocumentType
        ReadOnly Property IsForeignCurrency As Boolean

        ''' <summary>
        ''' Every base-currency total below has a Foreign twin further down; add or change them in
        ''' pairs.
        ''' </summary>
        Property TotalWithoutVAT As Decimal
        Property TotalVAT As Decimal
        Property TotalWithVAT As Decimal

        Property RoundingsWithoutVAT As Decimal
        Property RoundingsVAT As Decimal
        Property RoundingsWithVAT As Decimal

        Property InAdvanceWithVAT As Decimal

        Property Total As Decimal
        Property PaidAmount As Decimal
        ReadOnly Property PaidRemaining As Decimal

        Property TotalWithoutVATForeign As Decimal
        Property TotalVATForeign As Decimal
        Property TotalWithVATForeign As Decimal

        Property RoundingsWithoutVATForeign As Decimal
        Property RoundingsVATForeign As Decimal
        Property RoundingsWithVATForeign As Decimal

        Property InAdvanceWithVATForeign As Decimal

        Property TotalForeign As Decimal
        Property PaidAmountForeign As Decimal
        ReadOnly Property PaidRemainingForeign As Decimal

        ''' <summary>
        ''' PaymentStates starts at 1, so an unassigned value matches none of the three states.
        ''' </summary>
        ReadOnly Property PaymentState As PaymentStates

        Sub RefillVATOverviewItems(Items As List(Of VATOverviewItem))
        Sub AddVATOverviewItem(Item As VATOverviewItem)
        Function GetVATOverviewItems() As List(Of VATOverviewItem)

        Sub RecalculateAmount()
        Sub RecalculateAmount(Save As Boolean)
        'Přepočítat částky včetně rozdělení dle VATRateValue
        Sub RecalculateAmount_CountItemsGroupedByVATRate()
    End Interface
End Namespace
