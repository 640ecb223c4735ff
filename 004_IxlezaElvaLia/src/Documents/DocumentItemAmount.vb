' Keeps every price figure of one document line consistent: unit, total and discount values in a
' base and a foreign currency, each with and without VAT. Each price setter stores the entered
' value and calls Calculate. Calculate records which column was typed in and lets CalculateGENERAL
' re-derive the rest, converting currencies with FromBaseToForeign or FromForeignToBase, adding or
' removing VAT with VATFromNetto or VATFromBrutto, and finishing with CalculateVAT.
' SuspendReceiveData makes setters ignore writes while events run, and SuspendCalculation stores
' values without re-deriving. The behaviour settings choose which figures stay fixed when a
' percentage, quantity, rate or price changes.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture
Namespace Documents
''' <summary>
''' The ExpandableObjectConverter lets a property grid expand an instance into its members, and the
''' many Browsable(False) members stay hidden there. Subclasses must supply both LoadDefaults
''' overloads, which is where settings with no public setter, such as the base currency and the
''' divide flag, can be given their values.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public MustInherit Class DocumentItemAmount
  Implements IDisposable
  Implements IDocumentItemAmount
  ' ---------------------------------------------------------------------------------------------------
  ' ---------------------------------------------------------------------------------------------------
  ' VLASTNOSTI
  ' ---------------------------------------------------------------------------------------------------

  ' zda ma byt suspendovan prijem
  Protected SuspendReceiveData As Boolean = False

  ' Country model
  Protected iCountryModel As CountryModels = CountryModels.CzechRepublic
  ''' <summary>
  ''' Exposed through CountryModelV2, but the dispatch in Calculate reads only iCountryModel, so
  ''' changing this value has no effect on how prices are computed here.
  ''' </summary>
  Protected iCountryModelV2 As CountryModels = CountryModels.CzechRepublic

  ' id pouzite meny v dolare
  Protected iIDCurrencyBase As Currencies = Currencies._notset

  ' id pouzite cizi meny
  Protected iIDCurrencyForeign As Currencies = Currencies._notset

  ' vatrate
  Protected iVATRate As Double = 0 '%

  ' IDMeasurementUnit
  Protected iIDMeasurementUnit As Integer = -1

  ' kurz
  Protected iExRate As Double = 1

  ' kurz je delen (ne nasobeny)
  Protected iExRateDivide As Boolean = False

  ' pocet des. mist pro doleroy
  Protected iRoundDigits As Integer = 2

  ' pocet des. mist pro ciziu menu
  Protected iRoundDigitsForeign As Integer = 3

  ' chovani retailovou cenou
  Protected iRetailPriceBehavior As RetailPriceBehaviors = RetailPriceBehaviors.HoldCustomerDiscount

  ' chovani kurzem
  Protected iExRateBehavior As ExRateBehaviors = ExRateBehaviors.HoldForeignCurrency

  ' chovani vatrateem
  Protected iVatRateBehavior As VatRateBehaviors = VatRateBehaviors.HoldPricesExclVAT

  ' zda se ma pouzivat hlida prepocet
  <Browsable(False)> Public Property SuspendCalculation As Boolean = False

  ' ktery sloupec na radku se zasledni naposled zadal
  <Browsable(False)> Public Property LastChangedValueColumn As ValueColumns = ValueColumns._other

  ' rodoci, ktery typ hodnotu posledni zadal
  Private internal_LastChangedValue As ValueType = ValueType._na
  ''' <summary>
  ''' Calculate assigns this before any figure is derived, and the setter below turns the value type
  ''' into a column. The DiscountPercent and Quantity branches of CalculateGENERAL and the +
  ''' operator read LastChangedValueColumn to decide which currency and VAT side they recompute
  ''' from.
  ''' </summary>
  <Browsable(False)> Public Property LastChangedValue As ValueType
    Get
      Return internal_LastChangedValue
    End Get
    Set(value As ValueType)
      ' The raw value type is stored first, so the getter always returns exactly what Calculate
      ' passed, even when no column mapping applies.
      internal_LastChangedValue = value

      ' Each of the 24 price, total and discount types maps to one of four columns by currency and
      ' VAT side; for example TotalDiscountValueIncVATForeign maps to ForeignCurrencyIncVAT.
      Select Case value

        Case ValueType.UnitPriceRetail,
             ValueType.UnitPriceCustomer,
             ValueType.UnitDiscountValue,
             ValueType.TotalPriceRetail,
             ValueType.TotalPriceCustomer,
             ValueType.TotalDiscountValue
          LastChangedValueColumn = ValueColumns.BaseCurrency

        Case ValueType.UnitPriceRetailIncVAT,
             ValueType.UnitPriceCustomerIncVAT,
             ValueType.UnitDiscountValueIncVAT,
             ValueType.TotalPriceRetailIncVAT,
             ValueType.TotalPriceCustomerIncVAT,
             ValueType.TotalDiscountValueIncVAT
          LastChangedValueColumn = ValueColumns.BaseCurrencyIncVAT

        Case ValueType.UnitPriceRetailForeign,
             ValueType.UnitPriceCustomerForeign,
             ValueType.UnitDiscountValueForeign,
             ValueType.TotalPriceRetailForeign,
             ValueType.TotalPriceCustomerForeign,
             ValueType.TotalDiscountValueForeign
          LastChangedValueColumn = ValueColumns.ForeignCurrency

        Case ValueType.UnitPriceRetailIncVATForeign,
             ValueType.UnitPriceCustomerIncVATForeign,
             ValueType.UnitDiscountValueIncVATForeign,
             ValueType.TotalPriceRetailIncVATForeign,
             ValueType.TotalPriceCustomerIncVATForeign,
             ValueType.TotalDiscountValueIncVATForeign
          LastChangedValueColumn = ValueColumns.ForeignCurrencyIncVAT

        ' These four types carry no currency or VAT side of their own, so they keep whatever
        ' column an earlier price entry set; a later quantity change then recomputes totals from
        ' the side the user last typed in.
        Case ValueType.DiscountPercent,
             ValueType.Quantity,
             ValueType.VatRate,
             ValueType.ExRate
          ' The column is only chosen here when nothing has been entered yet. Once a price entry
          ' has set a column, a discount, quantity, VAT or rate change never overwrites it.
          If LastChangedValueColumn = ValueColumns._other Then
            ' The default column follows the behaviour settings. For example HoldForeignCurrency
            ' with HoldPricesIncVAT gives ForeignCurrencyIncVAT. If either behaviour matches none
            ' of the listed cases, the column stays _other, which CalculateGENERAL treats like
            ' BaseCurrency.
            Select Case ExRateBehavior
              Case ExRateBehaviors.HoldBaseCurrency
                Select Case VatRateBehavior
                  Case VatRateBehaviors.HoldPricesExclVAT
                    LastChangedValueColumn = ValueColumns.BaseCurrency
                  Case VatRateBehaviors.HoldPricesIncVAT
                    LastChangedValueColumn = ValueColumns.BaseCurrencyIncVAT
                End Select

              Case ExRateBehaviors.HoldForeignCurrency
                Select Case VatRateBehavior
                  Case VatRateBehaviors.HoldPricesExclVAT
                    LastChangedValueColumn = ValueColumns.ForeignCurrency
                  Case VatRateBehaviors.HoldPricesIncVAT
                    LastChangedValueColumn = ValueColumns.ForeignCurrencyIncVAT
                End Select
            End Select
          End If

      End Select
    End Set
  End Property

  ' povahy hodnot na radku
  Public Enum ValueColumns
    _other                 ' nespecifikovano
    BaseCurrency           ' zadana hodnota je cena v dolaru
    BaseCurrencyIncVAT     ' zadana hodnota je cena s DPH v dolaru
    ForeignCurrency        ' zadana hodnota je cena v cizi mene
    ForeignCurrencyIncVAT  ' zadana hodnota je cena s DPH v cizi mene
  End Enum

  ' rodoci, ktery typ hodnotu posledni zadal
  Public Enum ValueType
    ''' <summary>
    ''' Starting value before any setter has run Calculate; the LastChangedValue setter maps it to
    ''' no column.
    ''' </summary>
    _na

    UnitPriceRetail                ' Jednotkova retailova cena
    UnitPriceRetailIncVAT          ' Jednotkova retailova cena s DPH
    UnitPriceCustomer              ' Jednotkova zakaznicka cena
    UnitPriceCustomerIncVAT        ' Jednotkova zakaznicka cena s DPH
    UnitDiscountValue              ' Jednotkova sleva + zaokrouhleni
    UnitDiscountValueIncVAT        ' Jednotkova sleva + zaokrouhleni s DPH
    TotalPriceRetail               ' Celkova retailova cena
    TotalPriceRetailIncVAT         ' Celkova retailova cena s DPH
    TotalPriceCustomer             ' Celkova zakaznicka cena
    TotalPriceCustomerIncVAT       ' Celkova zakaznicka cena s DPH
    TotalDiscountValue             ' Celkova sleva + zaokrouhleni
    TotalDiscountValueIncVAT       ' Celkova sleva + zaokrouhleni s DPH
    UnitPriceRetailForeign         ' Jednotkova retailova cena v cizi mene
    UnitPriceRetailIncVATForeign   ' Jednotkova retailova cena s DPH v cizi mene
    UnitPriceCustomerForeign       ' Jednotkova zakaznicka cena v cizi mene
    UnitPriceCustomerIncVATForeign ' Jednotkova zakaznicka cena s DPH v cizi mene
    UnitDiscountValueForeign       ' Jednotkova sleva v cizi mene
    UnitDiscountValueIncVATForeign ' Jednotkova sleva s DPH v cizi mene
    TotalPriceRetailForeign           ' Celkova retailova cena v cizi mene
    TotalPriceRetailIncVATForeign     ' Celkova retailova cena s DPH v cizi mene
    TotalPriceCustomerForeign         ' Celkova zakaznicka cena v cizi mene
    TotalPriceCustomerIncVATForeign   ' Celkova zakaznicka cena s DPH v cizi mene
    TotalDiscountValueForeign         ' Celkova sleva v cizi mene
    TotalDiscountValueIncVATForeign   ' Celkova sleva s DPH v cizi mene
    DiscountPercent                ' Sleva %
    Quantity                       ' mnozstvi
    VatRate                        ' VAT Sazba
    ExRate                         ' Kurz
  End Enum

  ' ---------------------------------------------------------------------------------------------------
  ' ---------------------------------------------------------------------------------------------------

  Protected iUnitPriceRetail As Double = 0 'Jednotkova retailova cena
  Protected iUnitPriceRetailIncVAT As Double = 0 'Jednotkova retailova cena s dph
  Protected iUnitPriceCustomer As Double = 0 'Jednotkova zakaznicka cena
  Protected iUnitPriceCustomerIncVAT As Double = 0 'Jednotkova zakaznicka cena s dph
  Protected iUnitDiscountValue As Double = 0 'Jednotkova sleva + zaokrouhleni
  Protected iUnitDiscountValueIncVAT As Double = 0 'Jednotkova sleva + zaokrouhleni s dph
  Protected iTotalPriceRetail As Double = 0 'Celkova retailova cena
  Protected iTotalPriceRetailIncVAT As Double = 0 'Celkova retailova cena s dph
  Protected iTotalPriceCustomer As Double = 0 'Celkova zakaznicka cena
  Protected iTotalPriceCustomerIncVAT As Double = 0 'Celkova zakaznicka cena s dph
  Protected iTotalDiscountValue As Double = 0 'Celkova sleva + zaokrouhleni
  Protected iTotalDiscountValueIncVAT As Double = 0 'Celkova sleva + zaokrouhleni s dph
  Protected iDiscountPercent As Double = 0 'Sleva %
  Protected iQuantity As Double = 0 'Mnozstvi
  Protected iQuantityNegative As Boolean = False 'Priznak negativniho mnozstvi
  ''' <summary>
  ''' Together with iQuantityB and iQuantityCanceled, this keeps the components as passed to
  ''' QuantityComplex, while iQuantity holds their combination used in every calculation.
  ''' </summary>
  Protected iQuantityA As Double = 0 'Mnozstvi zadane
  Protected iQuantityB As Double = 0 'Mnozstvi objednane
  Protected iQuantityCanceled As Double = 0 'Mnozstvi zrusene

  Protected iUnitPriceRetailForeign As Double = 0 'Jednotkova retailova cena v cizi mene
  Protected iUnitPriceRetailIncVATForeign As Double = 0 'Jednotkova retailova cena s dph v cizi mene
  Protected iUnitPriceCustomerForeign As Double = 0 'Jednotkova zakaznicka cena v cizi mene
  Protected iUnitPriceCustomerIncVATForeign As Double = 0 'Jednotkova zakaznicka cena s dph v cizi mene
  Protected iUnitDiscountValueForeign As Double = 0 'Jednotkova sleva + zaokrouhleni v cizi mene
  Protected iUnitDiscountValueIncVATForeign As Double = 0 'Jednotkova sleva + zaokrouhleni s dph v cizi mene
  Protected iTotalPriceRetailForeign As Double = 0 'Celkova retailova cena v cizi mene
  Protected iTotalPriceRetailIncVATForeign As Double = 0 'Celkova retailova cena s dph v cizi mene
  Protected iTotalPriceCustomerForeign As Double = 0 'Celkova zakaznicka cena v cizi mene
  Protected iTotalPriceCustomerIncVATForeign As Double = 0 'Celkova zakaznicka cena s dph v cizi mene
  Protected iTotalDiscountValueForeign As Double = 0 'Celkova sleva + zaokrouhleni v cizi mene
  Protected iTotalDiscountValueIncVATForeign As Double = 0 'Celkova sleva + zaokrouhleni s dph v cizi mene
  ''' <summary>
  ''' The twelve VAT column fields are never set from outside. CalculateVAT refills them as the
  ''' difference between the matching inc-VAT and net figures after every calculation, and
  ''' ResetPrices zeroes them.
  ''' </summary>
  Protected iVATUnitPriceRetail As Double = 0 'Sloupec DPH Jednotkova retailova cena
  Protected iVATUnitPriceCustomer As Double = 0 'Sloupec DPH Jednotkova zakaznicka cena
  Protected iVATUnitDiscountValue As Double = 0 'Sloupec DPH Jednotkova sleva + zaokrouhleni
  Protected iVATTotalPriceRetail As Double = 0 'Sloupec DPH Celkova retailova cena
  Protected iVATTotalPriceCustomer As Double = 0 'Sloupec DPH Celkova zakaznicka cena
  Protected iVATTotalDiscountValue As Double = 0 'Sloupec DPH Celkova sleva + zaokrouhleni
  Protected iVATUnitPriceRetailForeign As Double = 0 'Sloupec DPH Jednotkova retailova cena v cizi mene
  Protected iVATUnitPriceCustomerForeign As Double = 0 'Sloupec DPH Jednotkova zakaznicka cena v cizi mene
  Protected iVATUnitDiscountValueForeign As Double = 0 'Sloupec DPH Jednotkova sleva + zaokrouhleni v cizi mene
  Protected iVATTotalPriceRetailForeign As Double = 0 'Sloupec DPH Celkova retailova cena v cizi mene
  Protected iVATTotalPriceCustomerForeign As Double = 0 'Sloupec DPH Celkova zakaznicka cena v cizi mene
  Protected iVATTotalDiscountValueForeign As Double = 0 'Sloupec DPH Celkova sleva + zaokrouhleni v cizi mene
  ''' <summary>
  ''' The purchase price takes no part in any calculation here. Its setter only stores it, and
  ''' ResetPrices zeroes it.
  ''' </summary>
  Protected iUnitPurchasePrice As Double = 0 'Jednotkova nakupni cena


  ' ---------------------------------------------------------------------------------------------------
  ' --- EVENTS
  ' ---------------------------------------------------------------------------------------------------

  ' prodej byl nastaven
  Public Delegate Sub PropertyChangedEventHandler(PC As DocumentItemAmount)
  ''' <summary>
  ''' Raised by the setters of the configuration properties without suspending input, and by
  ''' RaiseEvents together with ValuesChanged.
  ''' </summary>
  Public Event PropertyChanged As DocumentItemAmount.PropertyChangedEventHandler

  ' Udalost pri zmene hodnot veskerych cen a mnozstvi na dokladu
  Public Delegate Sub ValuesChangedEventHandler(PC As DocumentItemAmount)
  ''' <summary>
  ''' Raised at the end of every Calculate call, including when SuspendCalculation skipped the
  ''' derivation, with SuspendReceiveData set so that handlers cannot feed values back in.
  ''' </summary>
  Public Event ValuesChanged As DocumentItemAmount.ValuesChangedEventHandler

  ' ---------------------------------------------------------------------------------------------------
  ' --- LOAD DEFAULTS
  ' ---------------------------------------------------------------------------------------------------

  ' nastav parametry standardnim postupem
  Public MustOverride Sub LoadDefaults()

  ' nastav parametry ze zaznamu
  Public MustOverride Sub LoadDefaults(Data As DocumentItemData)


  ' ---------------------------------------------------------------------------------------------------
  ' --- DATA MANIPULATION
  ' ---------------------------------------------------------------------------------------------------

  ' vyvolani udalosti
  Protected Sub RaiseEvents()
    ' While both events run, every price, quantity, rate and purchase setter exits at once. A
    ' handler that writes back into this object therefore cannot start a nested Calculate during
    ' notification.
    SuspendReceiveData = True
    Try
      RaiseEvent PropertyChanged(Me)
      RaiseEvent ValuesChanged(Me)
    Catch ex As Exception
      Throw ex
    Finally
      ' Clearing the flag in Finally keeps the object accepting input even when a handler throws.
      SuspendReceiveData = False
    End Try
  End Sub

  ' vymazani cen
  Protected Sub ResetPrices()
    Try
      ' Only fields are written below, so no setter or Calculate runs. No events are raised
      ' either, so listeners see the zeroed values only after their next notification.
      SuspendCalculation = True
      iTotalPriceRetailIncVAT = 0
      iTotalPriceRetail = 0
      iUnitPriceRetailIncVAT = 0
      iUnitPriceRetail = 0
      iUnitPriceCustomerIncVAT = 0
      iUnitPriceCustomer = 0
      iUnitDiscountValueIncVAT = 0
      iUnitDiscountValue = 0
      iTotalPriceCustomer = 0
      iTotalPriceCustomerIncVAT = 0
      iTotalDiscountValue = 0
      iTotalDiscountValueIncVAT = 0
      iTotalPriceRetailIncVATForeign = 0
      iTotalPriceRetailForeign = 0
      iUnitPriceRetailIncVATForeign = 0
      iUnitPriceRetailForeign = 0
      iUnitPriceCustomerIncVATForeign = 0
      iUnitPriceCustomerForeign = 0
      iUnitDiscountValueIncVATForeign = 0
      iUnitDiscountValueForeign = 0
      iTotalPriceCustomerForeign = 0
      iTotalPriceCustomerIncVATForeign = 0
      iTotalDiscountValueForeign = 0
      iTotalDiscountValueIncVATForeign = 0
      iVATUnitPriceRetail = 0
      iVATUnitPriceCustomer = 0
      iVATUnitDiscountValue = 0
      iVATTotalPriceRetail = 0
      iVATTotalPriceCustomer = 0
      iVATTotalDiscountValue = 0
      iVATUnitPriceRetailForeign = 0
      iVATUnitPriceCustomerForeign = 0
      iVATUnitDiscountValueForeign = 0
      iVATTotalPriceRetailForeign = 0
      iVATTotalPriceCustomerForeign = 0
      iVATTotalDiscountValueForeign = 0

      ' Only the combined quantity is zeroed; iQuantityA, iQuantityB and iQuantityCanceled keep
      ' their values until the next QuantityComplex call.
      iQuantity = 0
      ' Resetting the rate to 1 rather than 0 keeps the currency conversions defined: both divide
      ' and multiply by one then leave values unchanged.
      iExRate = 1
      iDiscountPercent = 0
      iVATRate = 0
      iUnitPurchasePrice = 0
    Catch ex As Exception
      Throw ex
    Finally
      ' The flag ends False whatever it was before the call, so a caller that had suspended
      ' calculation must set it again afterwards.
      SuspendCalculation = False
    End Try
  End Sub

  ' ---------------------------------------------------------------------------------------------------
  ' --- PROPERTIES
  ' ---------------------------------------------------------------------------------------------------

  ' vrati / nastavi countryModel
  <Browsable(False)> Public Property CountryModel As CountryModels Implements IDocumentItemAmount.CountryModel
    Get
      Return iCountryModel
    End Get
    Set(value As CountryModels)
      ' Like the other configuration setters, this only stores the value and raises
      ' PropertyChanged. Existing figures are not recalculated until the next price, quantity,
      ' rate or discount entry.
      iCountryModel = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property
  <Browsable(False)> Public Property CountryModelV2 As CountryModels Implements IDocumentItemAmount.CountryModelV2
    Get
      Return iCountryModelV2
    End Get
    Set(value As CountryModels)
      iCountryModelV2 = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati / nastavi IDCurrencyBase
  <Browsable(False)> Public ReadOnly Property IDCurrencyBase As Currencies Implements IDocumentItemAmount.IDCurrencyBase
    Get
      ' Read-only here, so the base currency can be set only from within the class hierarchy
      ' through the protected field.
      Return iIDCurrencyBase
    End Get
  End Property

  ' vrati/nastavi IDCurrencyForeign
  <Browsable(False)> Public Property IDCurrencyForeign As Currencies Implements IDocumentItemAmount.IDCurrencyForeign
    Get
      Return iIDCurrencyForeign
    End Get
    Set(value As Currencies)
      iIDCurrencyForeign = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati / nastavi VATRate
  Public Property VATRate As Double Implements IDocumentItemAmount.VATRate
    Get
      Return iVATRate
    End Get
    Set(value As Double)
      ' Unlike the configuration setters, the rate setters are blocked while events are being
      ' raised.
      If SuspendReceiveData Then Exit Property
      iVATRate = value
      ' Routes to the VatRate branch of CalculateGENERAL, where VatRateBehavior decides whether
      ' net prices or inc-VAT prices stay fixed when the rate changes.
      Calculate(value, ValueType.VatRate)
    End Set
  End Property

  ' vrati / nastavi IDMeasurementUnit
  Public Property IDMeasurementUnit As Integer Implements IDocumentItemAmount.IDMeasurementUnit
    Get
      Return iIDMeasurementUnit
    End Get
    Set(value As Integer)
      iIDMeasurementUnit = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati/nastavi kurz
  <Browsable(False)> Public Property ExRate As Double Implements IDocumentItemAmount.ExRate
    Get
      Return iExRate
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iExRate = value
      ' Routes to the ExRate branch, where ExRateBehavior decides whether the base or the foreign
      ' figures stay fixed. Only net figures are converted there; the inc-VAT ones are rebuilt
      ' from them afterwards.
      Calculate(value, ValueType.ExRate)
    End Set
  End Property

  ' nastaveni zda se kurz pouzije vydelenim aby dal prepocet z dolare do cizi meny
  <Browsable(False)> Public ReadOnly Property ExRateDivide As Boolean Implements IDocumentItemAmount.ExRateDivide
    Get
      ' False means foreign = base / ExRate and base = foreign × ExRate; True reverses both
      ' operations. The field can be changed only by derived classes.
      Return iExRateDivide
    End Get
  End Property

  ' vrati / nastavi zaokrouhleni na pocet des. mist dolar
  <Browsable(False)> Public Property RoundDigits As Integer Implements IDocumentItemAmount.RoundDigits
    Get
      Return iRoundDigits
    End Get
    Set(value As Integer)
      ' Later rounding uses the new digit count, but figures already stored keep their old
      ' precision until they are recalculated.
      iRoundDigits = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati / nastavi zaokrouhleni na pocet des. mist cizi mena
  <Browsable(False)> Public Property RoundDigitsForeign As Integer Implements IDocumentItemAmount.RoundDigitsForeign
    Get
      Return iRoundDigitsForeign
    End Get
    Set(value As Integer)
      iRoundDigitsForeign = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati / nastavi RetailPriceBehavior
  <Browsable(False)> Public Property RetailPriceBehavior As RetailPriceBehaviors Implements IDocumentItemAmount.RetailPriceBehavior
    Get
      Return iRetailPriceBehavior
    End Get
    Set(value As RetailPriceBehaviors)
      ' Read by the retail price branches of CalculateGENERAL. HoldCustomerDiscount keeps the
      ' discount percent and re-derives the customer price, while HoldCustomerPrice keeps the
      ' customer price and re-derives the percent.
      iRetailPriceBehavior = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati / nastavi ExRateBehavior
  <Browsable(False)> Public Property ExRateBehavior As ExRateBehaviors Implements IDocumentItemAmount.ExRateBehavior
    Get
      Return iExRateBehavior
    End Get
    Set(value As ExRateBehaviors)
      ' Decides both the direction of conversion on a rate change and, with VatRateBehavior, the
      ' default column picked in the LastChangedValue setter.
      iExRateBehavior = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' vrati / nastavi VatRateBehavior
  <Browsable(False)> Public Property VatRateBehavior As VatRateBehaviors Implements IDocumentItemAmount.VatRateBehavior
    Get
      Return iVatRateBehavior
    End Get
    Set(value As VatRateBehaviors)
      ' Decides whether a VAT rate change keeps net prices and recomputes inc-VAT ones, or the
      ' reverse, and also feeds the default column choice.
      iVatRateBehavior = value
      RaiseEvent PropertyChanged(Me)
    End Set
  End Property

  ' ---------------------------------------------------------------------------------------------------
  ' --- CALCULATE
  ' ---------------------------------------------------------------------------------------------------

  ' vypocita vsechny ceny
  Private Sub Calculate(Value As Double, Type As ValueType)
    ' The derivation runs only when SuspendCalculation is False. The ValuesChanged event below is
    ' raised either way, so listeners are notified even when only the raw value was stored.
    Try
      ' nastaveni na ze zadna specialni metoda nespravila vypocty
      Dim ErrorCodeOverriden As Boolean = False

      ' je-li mozne vypocitat
      If Not SuspendCalculation Then

        ' zapamets posledny zmeneny hodnotu
        LastChangedValue = Type

        ' vypocet s puvodnimi hodnotami
        Select Case iCountryModel
          ' The country routines receive the flag by reference so that they could take over the
          ' calculation. Because the ones shown leave it False, CalculateGENERAL runs after each
          ' of them, and for other country models it runs in Case Else and again on the next step.
          Case CountryModels.CzechRepublic : CalculateCZECH(Value, Type, ErrorCodeOverriden)
          Case CountryModels.Slovakia : CalculateSLOVAKIA(Value, Type, ErrorCodeOverriden)
          Case CountryModels.Poland : CalculatePOLAND(Value, Type, ErrorCodeOverriden)
          Case Else : CalculateGENERAL(Value, Type)
        End Select

        ' Always reached with the flag False in the shown code, so the general rules decide every
        ' result.
        If Not ErrorCodeOverriden Then CalculateGENERAL(Value, Type)

      End If


      SuspendReceiveData = True
      ' Handlers run with input suspended, so a handler that sets a price on this object does not
      ' trigger a nested calculation.
      RaiseEvent ValuesChanged(Me)

    Catch ex As Exception
      Throw ex
    Finally
      ' Clearing in Finally keeps the setters usable after an exception. In that case
      ' ValuesChanged was not raised.
      SuspendReceiveData = False
    End Try
  End Sub

  ' vypocita vsechny ceny - prepocet vsude
  Private Sub CalculateGENERAL(Value As Double, Type As ValueType)
    Dim IncludeVAT As Double = 1 + iVATRate / 100 'Koeficient - pocita se s nadef. DPH
    ' Totals use the absolute quantity, so a negative quantity still yields positive totals and
    ' discounts; the sign is available only through Quantity and QuantityNegative.
    Dim Quantity As Double = Math.Abs(iQuantity) 'Tisicove slevy jen nekdy !!!

    Select Case Type

      ' The retail unit price is the anchor here. The total follows from quantity, customer price
      ' and discount follow from RetailPriceBehavior, then the figures are converted to the
      ' foreign currency and VAT is added on both sides.
      Case ValueType.UnitPriceRetail
        iUnitPriceRetail = Math.Round(Value, RoundDigits)
        iTotalPriceRetail = iUnitPriceRetail * Quantity
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            ' Example with a 15 % discount: retail 100.00 gives customer 100.00 − 15.00 = 85.00
            ' and a unit discount of 15.00. The percent itself is left unchanged.
            iUnitPriceCustomer = Math.Round(iUnitPriceRetail - (iUnitPriceRetail / 100 * iDiscountPercent), RoundDigits)
            iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomer = iUnitPriceCustomer
            iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
            ' Example: customer price 80.00 kept and retail set to 100.00 gives a discount of
            ' 20.00 and 100 / 100 × 20 = 20.00 %. With a retail price of zero, the Double division
            ' yields infinity or NaN instead of throwing.
            iDiscountPercent = Math.Round(100 / iUnitPriceRetail * (iUnitPriceRetail - iUnitPriceCustomer), 2)
        End Select
        iTotalPriceCustomer = iUnitPriceCustomer * Quantity
        iTotalDiscountValue = iUnitDiscountValue * Quantity
        ' Conversion must come first: VATFromNetto(True) then computes inc-VAT values on both
        ' sides from net figures that are already current in both currencies.
        FromBaseToForeign(True, False)
        VATFromNetto(True)

      ' Mirrors the net branch on the inc-VAT side. FromBaseToForeign(True, True) converts the
      ' inc-VAT figures, and VATFromBrutto strips VAT to refill the net ones in both currencies.
      Case ValueType.UnitPriceRetailIncVAT
        iUnitPriceRetailIncVAT = Math.Round(Value, RoundDigits)
        iTotalPriceRetailIncVAT = iUnitPriceRetailIncVAT * Quantity
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceRetailIncVAT - (iUnitPriceRetailIncVAT / 100 * iDiscountPercent), RoundDigits)
            iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomerIncVAT = iUnitPriceCustomerIncVAT
            iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
            iDiscountPercent = Math.Round(100 / iUnitPriceRetailIncVAT * (iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT), 2)
        End Select
        iTotalPriceCustomerIncVAT = iUnitPriceCustomerIncVAT * Quantity
        iTotalDiscountValueIncVAT = iUnitDiscountValueIncVAT * Quantity
        FromBaseToForeign(True, True)
        ' Removing VAT from the freshly converted gross figures keeps net = gross / (1 + rate /
        ' 100), rounded, in both currencies.
        VATFromBrutto(True)

      Case ValueType.TotalPriceRetail
        iTotalPriceRetail = Math.Round(Value, RoundDigits)
        ' Entering a total derives the unit price by division and rounds it. Example: a total of
        ' 100.00 at quantity 3 gives a unit price of 33.33, while the entered total stays 100.00.
        ' With quantity zero, the unit price is kept, as a quantity change keeps it.
        iUnitPriceRetail = If(Quantity = 0, iUnitPriceRetail, Math.Round(iTotalPriceRetail / Quantity, RoundDigits))
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomer = Math.Round(iUnitPriceRetail - (iUnitPriceRetail / 100 * iDiscountPercent), RoundDigits)
            iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomer = iUnitPriceCustomer
            iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
            iDiscountPercent = Math.Round(100 / iUnitPriceRetail * (iUnitPriceRetail - iUnitPriceCustomer), 2)
        End Select
        iTotalPriceCustomer = iUnitPriceCustomer * Quantity
        iTotalDiscountValue = iUnitDiscountValue * Quantity
        FromBaseToForeign(True, False)
        VATFromNetto(True)

      ' Same as the net total branch: the unit price comes from total divided by quantity, and a
      ' zero quantity keeps the previous unit price.
      Case ValueType.TotalPriceRetailIncVAT
        iTotalPriceRetailIncVAT = Math.Round(Value, RoundDigits)
        iUnitPriceRetailIncVAT = If(Quantity = 0, iUnitPriceRetailIncVAT, Math.Round(iTotalPriceRetailIncVAT / Quantity, RoundDigits))
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceRetailIncVAT - (iUnitPriceRetailIncVAT / 100 * iDiscountPercent), RoundDigits)
            iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomerIncVAT = iUnitPriceCustomerIncVAT
            iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
            iDiscountPercent = Math.Round(100 / iTotalPriceRetailIncVAT * (iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT), 2)
        End Select
        iTotalPriceCustomerIncVAT = iUnitPriceCustomerIncVAT * Quantity
        iTotalDiscountValueIncVAT = iUnitDiscountValueIncVAT * Quantity
        FromBaseToForeign(True, True)
        VATFromBrutto(True)

      ' A customer price entry leaves retail figures alone. Only the customer, discount and
      ' percent values move, and the False arguments below keep retail prices out of conversion
      ' and VAT recalculation.
      Case ValueType.UnitPriceCustomer
        iUnitPriceCustomer = Math.Round(Value, RoundDigits)
        iTotalPriceCustomer = iUnitPriceCustomer * Quantity
        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
        iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer
        ' Example: retail 20.00 and customer 15.00 give 100 / 20 × 5 = 25.00 %, rounded to two
        ' places whatever RoundDigits is.
        iDiscountPercent = Math.Round(100 / iUnitPriceRetail * (iUnitPriceRetail - iUnitPriceCustomer), 2)
        FromBaseToForeign(False, False)
        VATFromNetto(False)

      Case ValueType.UnitPriceCustomerIncVAT
        iUnitPriceCustomerIncVAT = Math.Round(Value, RoundDigits)
        iTotalPriceCustomerIncVAT = iUnitPriceCustomerIncVAT * Quantity
        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
        iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT
        iDiscountPercent = Math.Round(100 / iUnitPriceRetailIncVAT * (iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT), 2)
        FromBaseToForeign(False, True)
        VATFromBrutto(False)

      ' Example: a total of 90.00 at quantity 4 gives a unit customer price of 22.50. The total
      ' discount is the retail total minus this entered total, so it follows the total exactly
      ' rather than the rounded unit price.
      Case ValueType.TotalPriceCustomer
        iTotalPriceCustomer = Math.Round(Value, RoundDigits)
        iUnitPriceCustomer = If(Quantity = 0, iUnitPriceCustomer, Math.Round(iTotalPriceCustomer / Quantity, RoundDigits))
        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
        iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer
        iDiscountPercent = Math.Round(100 / iTotalPriceRetail * (iTotalPriceRetail - iTotalPriceCustomer), 2)
        FromBaseToForeign(False, False)
        VATFromNetto(False)

      Case ValueType.TotalPriceCustomerIncVAT
        iTotalPriceCustomerIncVAT = Math.Round(Value, RoundDigits)
        iUnitPriceCustomerIncVAT = If(Quantity = 0, iUnitPriceCustomerIncVAT, Math.Round(iTotalPriceCustomerIncVAT / Quantity, RoundDigits))
        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
        iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT
        iDiscountPercent = Math.Round(100 / iTotalPriceRetailIncVAT * (iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT), 2)
        FromBaseToForeign(False, True)
        VATFromBrutto(False)

      ' Example: a unit discount of 5.00 at quantity 3 gives a total discount of 15.00. A retail
      ' total of 60.00 then leaves a customer total of 45.00, and a retail unit price of 20.00
      ' leaves 15.00 per unit and 25.00 %.
      Case ValueType.UnitDiscountValue
        iUnitDiscountValue = Math.Round(Value, RoundDigits)
        iTotalDiscountValue = Math.Round(iUnitDiscountValue * Quantity, RoundDigits)
        iTotalPriceCustomer = iTotalPriceRetail - iTotalDiscountValue
        iUnitPriceCustomer = iUnitPriceRetail - iUnitDiscountValue
        iDiscountPercent = Math.Round(100 / iUnitPriceRetail * (iUnitPriceRetail - iUnitPriceCustomer), 2)
        FromBaseToForeign(False, False)
        VATFromNetto(False)

      Case ValueType.UnitDiscountValueIncVAT
        iUnitDiscountValueIncVAT = Math.Round(Value, RoundDigits)
        iTotalDiscountValueIncVAT = Math.Round(iUnitDiscountValueIncVAT * Quantity, RoundDigits)
        iTotalPriceCustomerIncVAT = iTotalPriceRetailIncVAT - iTotalDiscountValueIncVAT
        iUnitPriceCustomerIncVAT = iUnitPriceRetailIncVAT - iUnitDiscountValueIncVAT
        iDiscountPercent = Math.Round(100 / iUnitPriceRetailIncVAT * (iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT), 2)
        FromBaseToForeign(False, True)
        VATFromBrutto(False)

      ' The entered total is split per unit when quantity is nonzero; with zero quantity the unit
      ' discount keeps its previous value while the totals still move.
      Case ValueType.TotalDiscountValue
        iTotalDiscountValue = Math.Round(Value, RoundDigits)
        iUnitDiscountValue = If(Quantity = 0, iUnitDiscountValue, Math.Round(iTotalDiscountValue / Quantity, RoundDigits))
        iTotalPriceCustomer = iTotalPriceRetail - iTotalDiscountValue
        iUnitPriceCustomer = iUnitPriceRetail - iUnitDiscountValue
        iDiscountPercent = Math.Round(100 / iTotalPriceRetail * (iTotalPriceRetail - iTotalPriceCustomer), 2)
        FromBaseToForeign(False, False)
        VATFromNetto(False)

      Case ValueType.TotalDiscountValueIncVAT
        iTotalDiscountValueIncVAT = Math.Round(Value, RoundDigits)
        iUnitDiscountValueIncVAT = If(Quantity = 0, iUnitDiscountValueIncVAT, Math.Round(iTotalDiscountValueIncVAT / Quantity, RoundDigits))
        iTotalPriceCustomerIncVAT = iTotalPriceRetailIncVAT - iTotalDiscountValueIncVAT
        iUnitPriceCustomerIncVAT = iUnitPriceRetailIncVAT - iUnitDiscountValueIncVAT
        iDiscountPercent = Math.Round(100 / iTotalPriceRetailIncVAT * (iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT), 2)
        FromBaseToForeign(False, True)
        VATFromBrutto(False)

      ' The foreign branches repeat the base ones, but they round with RoundDigitsForeign and
      ' convert back with FromForeignToBase, so the foreign entry is kept and base figures follow
      ' it.
      Case ValueType.UnitPriceRetailForeign
        iUnitPriceRetailForeign = Math.Round(Value, RoundDigitsForeign)
        iTotalPriceRetailForeign = iUnitPriceRetailForeign * Quantity
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomerForeign = Math.Round(iUnitPriceRetailForeign - (iUnitPriceRetailForeign / 100 * iDiscountPercent), RoundDigitsForeign)
            iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomerForeign = iUnitPriceCustomerForeign
            iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
            iDiscountPercent = Math.Round(100 / iUnitPriceRetailForeign * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)
        End Select
        iTotalPriceCustomerForeign = iUnitPriceCustomerForeign * Quantity
        iTotalDiscountValueForeign = iUnitDiscountValueForeign * Quantity
        ' Base figures are rebuilt from the foreign ones just set, then VATFromNetto refills the
        ' inc-VAT values in both currencies.
        FromForeignToBase(True, False)
        VATFromNetto(True)

      Case ValueType.UnitPriceRetailIncVATForeign
        iUnitPriceRetailIncVATForeign = Math.Round(Value, RoundDigitsForeign)
        iTotalPriceRetailIncVATForeign = iUnitPriceRetailIncVATForeign * Quantity
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign - (iUnitPriceRetailIncVATForeign / 100 * iDiscountPercent), RoundDigitsForeign)
            iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign
            iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
            iDiscountPercent = Math.Round(100 / iUnitPriceRetailIncVATForeign * (iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign), 2)
        End Select
        iTotalPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign * Quantity
        iTotalDiscountValueIncVATForeign = iUnitDiscountValueIncVATForeign * Quantity
        FromForeignToBase(True, True)
        VATFromBrutto(True)

      ' Same scheme as the base total branch, with foreign rounding; zero quantity again keeps the
      ' previous foreign unit price.
      Case ValueType.TotalPriceRetailForeign
        iTotalPriceRetailForeign = Math.Round(Value, RoundDigitsForeign)
        iUnitPriceRetailForeign = If(Quantity = 0, iUnitPriceRetailForeign, Math.Round(iTotalPriceRetailForeign / Quantity, RoundDigitsForeign))
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomerForeign = Math.Round(iUnitPriceRetailForeign - (iUnitPriceRetailForeign / 100 * iDiscountPercent), RoundDigitsForeign)
            iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomerForeign = iUnitPriceCustomerForeign
            iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
            iDiscountPercent = Math.Round(100 / iUnitPriceRetailForeign * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)
        End Select
        iTotalPriceCustomerForeign = iUnitPriceCustomerForeign * Quantity
        iTotalDiscountValueForeign = iUnitDiscountValueForeign * Quantity
        FromForeignToBase(True, False)
        VATFromNetto(True)

      Case ValueType.TotalPriceRetailIncVATForeign
        iTotalPriceRetailIncVATForeign = Math.Round(Value, RoundDigitsForeign)
        iUnitPriceRetailIncVATForeign = If(Quantity = 0, iUnitPriceRetailIncVATForeign, Math.Round(iTotalPriceRetailIncVATForeign / Quantity, RoundDigitsForeign))
        Select Case RetailPriceBehavior
          Case RetailPriceBehaviors.HoldCustomerDiscount
            iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign - (iUnitPriceRetailIncVATForeign / 100 * iDiscountPercent), RoundDigitsForeign)
            iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
            iDiscountPercent = iDiscountPercent
          Case RetailPriceBehaviors.HoldCustomerPrice
            iUnitPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign
            iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
            iDiscountPercent = Math.Round(100 / iTotalPriceRetailIncVATForeign * (iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign), 2)
        End Select
        iTotalPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign * Quantity
        iTotalDiscountValueIncVATForeign = iUnitDiscountValueIncVATForeign * Quantity
        FromForeignToBase(True, True)
        VATFromBrutto(True)

      ' Foreign customer entry: retail stays untouched, and the converted base customer and
      ' discount values are followed by net-to-gross VAT for non-retail figures only.
      Case ValueType.UnitPriceCustomerForeign
        iUnitPriceCustomerForeign = Math.Round(Value, RoundDigitsForeign)
        iTotalPriceCustomerForeign = iUnitPriceCustomerForeign * Quantity
        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
        iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign
        iDiscountPercent = Math.Round(100 / iUnitPriceRetailForeign * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)
        FromForeignToBase(False, False)
        VATFromNetto(False)

      Case ValueType.UnitPriceCustomerIncVATForeign
        iUnitPriceCustomerIncVATForeign = Math.Round(Value, RoundDigitsForeign)
        iTotalPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign * Quantity
        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
        iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign
        iDiscountPercent = Math.Round(100 / iUnitPriceRetailIncVATForeign * (iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign), 2)
        FromForeignToBase(False, True)
        VATFromBrutto(False)

      Case ValueType.TotalPriceCustomerForeign
        iTotalPriceCustomerForeign = Math.Round(Value, RoundDigitsForeign)
        iUnitPriceCustomerForeign = If(Quantity = 0, iUnitPriceCustomerForeign, Math.Round(iTotalPriceCustomerForeign / Quantity, RoundDigitsForeign))
        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
        iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign
        iDiscountPercent = Math.Round(100 / iTotalPriceRetailForeign * (iTotalPriceRetailForeign - iTotalPriceCustomerForeign), 2)
        FromForeignToBase(False, False)
        VATFromNetto(False)

      Case ValueType.TotalPriceCustomerIncVATForeign
        iTotalPriceCustomerIncVATForeign = Math.Round(Value, RoundDigitsForeign)
        iUnitPriceCustomerIncVATForeign = If(Quantity = 0, iUnitPriceCustomerIncVATForeign, Math.Round(iTotalPriceCustomerIncVATForeign / Quantity, RoundDigitsForeign))
        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
        iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign
        iDiscountPercent = Math.Round(100 / iTotalPriceRetailIncVATForeign * (iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign), 2)
        FromForeignToBase(False, True)
        VATFromBrutto(False)

      ' Total discount is rounded to foreign digits before it is subtracted from the foreign
      ' retail total, so the customer total carries the same rounding.
      Case ValueType.UnitDiscountValueForeign
        iUnitDiscountValueForeign = Math.Round(Value, RoundDigitsForeign)
        iTotalDiscountValueForeign = Math.Round(iUnitDiscountValueForeign * Quantity, RoundDigitsForeign)
        iTotalPriceCustomerForeign = iTotalPriceRetailForeign - iTotalDiscountValueForeign
        iUnitPriceCustomerForeign = iUnitPriceRetailForeign - iUnitDiscountValueForeign
        iDiscountPercent = Math.Round(100 / iUnitPriceRetailForeign * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)
        FromForeignToBase(False, False)
        VATFromNetto(False)

      Case ValueType.UnitDiscountValueIncVATForeign
        iUnitDiscountValueIncVATForeign = Math.Round(Value, RoundDigitsForeign)
        iTotalDiscountValueIncVATForeign = Math.Round(iUnitDiscountValueIncVATForeign * Quantity, RoundDigitsForeign)
        iTotalPriceCustomerIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalDiscountValueIncVATForeign
        iUnitPriceCustomerIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitDiscountValueIncVATForeign
        iDiscountPercent = Math.Round(100 / iUnitPriceRetailIncVATForeign * (iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign), 2)
        FromForeignToBase(False, True)
        VATFromBrutto(False)

      Case ValueType.TotalDiscountValueForeign
        iTotalDiscountValueForeign = Math.Round(Value, RoundDigitsForeign)
        iUnitDiscountValueForeign = If(Quantity = 0, iUnitDiscountValueForeign, Math.Round(iTotalDiscountValueForeign / Quantity, RoundDigitsForeign))
        iTotalPriceCustomerForeign = iTotalPriceRetailForeign - iTotalDiscountValueForeign
        iUnitPriceCustomerForeign = iUnitPriceRetailForeign - iUnitDiscountValueForeign
        iDiscountPercent = Math.Round(100 / iTotalPriceRetailForeign * (iTotalPriceRetailForeign - iTotalPriceCustomerForeign), 2)
        FromForeignToBase(False, False)
        VATFromNetto(False)

      Case ValueType.TotalDiscountValueIncVATForeign
        iTotalDiscountValueIncVATForeign = Math.Round(Value, RoundDigitsForeign)
        iUnitDiscountValueIncVATForeign = If(Quantity = 0, iUnitDiscountValueIncVATForeign, Math.Round(iTotalDiscountValueIncVATForeign / Quantity, RoundDigitsForeign))
        iTotalPriceCustomerIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalDiscountValueIncVATForeign
        iUnitPriceCustomerIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitDiscountValueIncVATForeign
        iDiscountPercent = Math.Round(100 / iTotalPriceRetailIncVATForeign * (iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign), 2)
        FromForeignToBase(False, True)
        VATFromBrutto(False)

      ' The percent was already stored by the setter and is not rounded. The customer price is
      ' re-derived from the retail price in the column last typed in, and the other side is then
      ' converted and adjusted for VAT.
      Case ValueType.DiscountPercent

        Select Case LastChangedValueColumn

          ' _other is handled like BaseCurrency, so before any price entry a discount change works
          ' from the net base retail price.
          Case ValueColumns._other,
               ValueColumns.BaseCurrency
            ' Example: retail 40.00 with 12.5 % gives 40.00 − 5.00 = 35.00, and at quantity 2 the
            ' customer total is 70.00. The total discount is the retail total minus 70.00.
            iUnitPriceCustomer = Math.Round(iUnitPriceRetail - ((iUnitPriceRetail / 100) * iDiscountPercent), RoundDigits)
            iTotalPriceCustomer = Math.Round(iUnitPriceCustomer * Quantity, RoundDigits)
            iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
            iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer
            FromBaseToForeign(False, False)
            VATFromNetto(False)

          ' On the inc-VAT side the percent applies to gross prices, and net figures are recovered
          ' by VATFromBrutto rather than discounted separately.
          Case ValueColumns.BaseCurrencyIncVAT
            iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceRetailIncVAT - ((iUnitPriceRetailIncVAT / 100) * iDiscountPercent), RoundDigits)
            iTotalPriceCustomerIncVAT = Math.Round(iUnitPriceCustomerIncVAT * Quantity, RoundDigits)
            iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
            iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT
            FromBaseToForeign(False, True)
            VATFromBrutto(False)

          Case ValueColumns.ForeignCurrency
            iUnitPriceCustomerForeign = Math.Round(iUnitPriceRetailForeign - ((iUnitPriceRetailForeign / 100) * iDiscountPercent), RoundDigitsForeign)
            iTotalPriceCustomerForeign = Math.Round(iUnitPriceCustomerForeign * Quantity, RoundDigitsForeign)
            iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
            iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign
            FromForeignToBase(False, False)
            VATFromNetto(False)

          Case ValueColumns.ForeignCurrencyIncVAT
            iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign - ((iUnitPriceRetailIncVATForeign / 100) * iDiscountPercent), RoundDigitsForeign)
            iTotalPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerIncVATForeign * Quantity, RoundDigitsForeign)
            iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
            iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign
            FromForeignToBase(False, True)
            VATFromBrutto(False)

        End Select

      ' A quantity change keeps unit prices in the last typed column and rebuilds totals from
      ' them. Retail totals are included, so the conversion and VAT steps pass True.
      Case ValueType.Quantity


        Select Case LastChangedValueColumn

          Case ValueColumns._other,
               ValueColumns.BaseCurrency
            ' Example: a unit retail price of 12.35 at quantity −3 gives a total of 37.05, since
            ' the absolute quantity is used.
            iTotalPriceRetail = Math.Round(iUnitPriceRetail * Quantity, RoundDigits)
            iTotalPriceCustomer = Math.Round(iUnitPriceCustomer * Quantity, RoundDigits)
            iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer
            FromBaseToForeign(True, False)
            VATFromNetto(True)

          Case ValueColumns.BaseCurrencyIncVAT
            iTotalPriceRetailIncVAT = Math.Round(iUnitPriceRetailIncVAT * Quantity, RoundDigits)
            iTotalPriceCustomerIncVAT = Math.Round(iUnitPriceCustomerIncVAT * Quantity, RoundDigits)
            iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT
            FromBaseToForeign(True, True)
            VATFromBrutto(True)

          ' When the user last typed a foreign price, the foreign unit prices stay exact, and base
          ' totals are converted from the new foreign totals instead of the reverse.
          Case ValueColumns.ForeignCurrency
            iTotalPriceRetailForeign = Math.Round(iUnitPriceRetailForeign * Quantity, RoundDigitsForeign)
            iTotalPriceCustomerForeign = Math.Round(iUnitPriceCustomerForeign * Quantity, RoundDigitsForeign)
            iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign
            FromForeignToBase(True, False)
            VATFromNetto(True)

          Case ValueColumns.ForeignCurrencyIncVAT
            iTotalPriceRetailIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign * Quantity, RoundDigitsForeign)
            iTotalPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerIncVATForeign * Quantity, RoundDigitsForeign)
            iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign
            FromForeignToBase(True, True)
            VATFromBrutto(True)

        End Select

      ' Only net figures are converted here. The inc-VAT ones are then rebuilt by VATFromNetto, so
      ' the gross values on the moved side follow the net ones.
      Case ValueType.ExRate

        Select Case ExRateBehavior

          ' Base figures stay fixed and foreign figures are recomputed with the new rate, for
          ' example base 250.00 at rate 25 gives foreign 10.000 when ExRateDivide is False.
          Case ExRateBehaviors.HoldBaseCurrency
            FromBaseToForeign(True, False)
            VATFromNetto(True)

          ' Foreign figures stay fixed and base figures are recomputed, so at rate 25 a foreign
          ' 10.000 becomes base 250.00.
          Case ExRateBehaviors.HoldForeignCurrency
            FromForeignToBase(True, False)
            VATFromNetto(True)

        End Select

      ' The new rate is already in iVATRate when this runs, since the VATRate setter stores it
      ' before calling Calculate.
      Case ValueType.VatRate

        Select Case VatRateBehavior

          ' Net prices stay fixed and gross prices are recomputed; for example 100.00 at a new 21
          ' % becomes 121.00.
          Case VatRateBehaviors.HoldPricesExclVAT
            VATFromNetto(True)

          ' Gross prices stay fixed and net prices are recomputed; for example 121.00 at 21 %
          ' gives 100.00.
          Case VatRateBehaviors.HoldPricesIncVAT
            VATFromBrutto(True)

        End Select

    End Select

    ' Runs after every branch so that the VAT columns always equal gross minus net of the figures
    ' just derived, including branches that changed only one side.
    CalculateVAT()

  End Sub

  ' porovnani z dolaru do cizi meny
  Private Sub FromBaseToForeign(IncludeRetailPrice As Boolean, IncVAT As Boolean)

    ' Converts base figures into foreign ones on the chosen VAT side, rounded to
    ' RoundDigitsForeign. IncludeRetailPrice False leaves the foreign retail prices as they are,
    ' which the customer and discount branches rely on.
    If Not IncVAT Then
      ' Example with rate 25 and two base digits: 250.00 / 25 gives 10.000. With the default rate
      ' of 1 the values pass through unchanged apart from rounding.
      If Not ExRateDivide Then
        If IncludeRetailPrice Then
          iTotalPriceRetailForeign = Math.Round(iTotalPriceRetail / ExRate, RoundDigitsForeign)
          iUnitPriceRetailForeign = Math.Round(iUnitPriceRetail / ExRate, RoundDigitsForeign)
        End If
        iUnitPriceCustomerForeign = Math.Round(iUnitPriceCustomer / ExRate, RoundDigitsForeign)
        iUnitDiscountValueForeign = Math.Round(iUnitDiscountValue / ExRate, RoundDigitsForeign)
        iTotalPriceCustomerForeign = Math.Round(iTotalPriceCustomer / ExRate, RoundDigitsForeign)
        iTotalDiscountValueForeign = Math.Round(iTotalDiscountValue / ExRate, RoundDigitsForeign)
      Else
        ' With ExRateDivide set, the same conversion multiplies: base 250.00 at rate 0.04 gives
        ' 10.000.
        If IncludeRetailPrice Then
          iTotalPriceRetailForeign = Math.Round(iTotalPriceRetail * ExRate, RoundDigitsForeign)
          iUnitPriceRetailForeign = Math.Round(iUnitPriceRetail * ExRate, RoundDigitsForeign)
        End If
        iUnitPriceCustomerForeign = Math.Round(iUnitPriceCustomer * ExRate, RoundDigitsForeign)
        iUnitDiscountValueForeign = Math.Round(iUnitDiscountValue * ExRate, RoundDigitsForeign)
        iTotalPriceCustomerForeign = Math.Round(iTotalPriceCustomer * ExRate, RoundDigitsForeign)
        iTotalDiscountValueForeign = Math.Round(iTotalDiscountValue * ExRate, RoundDigitsForeign)
      End If
    Else
      If Not ExRateDivide Then
        If IncludeRetailPrice Then
          iTotalPriceRetailIncVATForeign = Math.Round(iTotalPriceRetailIncVAT / ExRate, RoundDigitsForeign)
          iUnitPriceRetailIncVATForeign = Math.Round(iUnitPriceRetailIncVAT / ExRate, RoundDigitsForeign)
        End If
        iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerIncVAT / ExRate, RoundDigitsForeign)
        iUnitDiscountValueIncVATForeign = Math.Round(iUnitDiscountValueIncVAT / ExRate, RoundDigitsForeign)
        iTotalPriceCustomerIncVATForeign = Math.Round(iTotalPriceCustomerIncVAT / ExRate, RoundDigitsForeign)
        iTotalDiscountValueIncVATForeign = Math.Round(iTotalDiscountValueIncVAT / ExRate, RoundDigitsForeign)
      Else
        If IncludeRetailPrice Then
          iTotalPriceRetailIncVATForeign = Math.Round(iTotalPriceRetailIncVAT * ExRate, RoundDigitsForeign)
          iUnitPriceRetailIncVATForeign = Math.Round(iUnitPriceRetailIncVAT * ExRate, RoundDigitsForeign)
        End If
        iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerIncVAT * ExRate, RoundDigitsForeign)
        iUnitDiscountValueIncVATForeign = Math.Round(iUnitDiscountValueIncVAT * ExRate, RoundDigitsForeign)
        iTotalPriceCustomerIncVATForeign = Math.Round(iTotalPriceCustomerIncVAT * ExRate, RoundDigitsForeign)
        iTotalDiscountValueIncVATForeign = Math.Round(iTotalDiscountValueIncVAT * ExRate, RoundDigitsForeign)
      End If
    End If

  End Sub

  ' porovnani z cizi meny do dolaru
  Private Sub FromForeignToBase(IncludeRetailPrice As Boolean, IncVAT As Boolean)
    ' Inverse of FromBaseToForeign: it rebuilds base figures from the foreign ones, rounded to
    ' RoundDigits, and uses the opposite operation for each setting of ExRateDivide.
    If Not IncVAT Then
      If Not ExRateDivide Then
        If IncludeRetailPrice Then
          ' Example with rate 25: foreign 10.000 × 25 gives base 250.00. Foreign values with more
          ' digits can produce base values that do not convert back to exactly the same foreign
          ' value.
          iTotalPriceRetail = Math.Round(iTotalPriceRetailForeign * ExRate, RoundDigits)
          iUnitPriceRetail = Math.Round(iUnitPriceRetailForeign * ExRate, RoundDigits)
        End If
        iUnitPriceCustomer = Math.Round(iUnitPriceCustomerForeign * ExRate, RoundDigits)
        iUnitDiscountValue = Math.Round(iUnitDiscountValueForeign * ExRate, RoundDigits)
        iTotalPriceCustomer = Math.Round(iTotalPriceCustomerForeign * ExRate, RoundDigits)
        iTotalDiscountValue = Math.Round(iTotalDiscountValueForeign * ExRate, RoundDigits)
      Else
        If IncludeRetailPrice Then
          iTotalPriceRetail = Math.Round(iTotalPriceRetailForeign / ExRate, RoundDigits)
          iUnitPriceRetail = Math.Round(iUnitPriceRetailForeign / ExRate, RoundDigits)
        End If
        iUnitPriceCustomer = Math.Round(iUnitPriceCustomerForeign / ExRate, RoundDigits)
        iUnitDiscountValue = Math.Round(iUnitDiscountValueForeign / ExRate, RoundDigits)
        iTotalPriceCustomer = Math.Round(iTotalPriceCustomerForeign / ExRate, RoundDigits)
        iTotalDiscountValue = Math.Round(iTotalDiscountValueForeign / ExRate, RoundDigits)
      End If
    Else
      If Not ExRateDivide Then
        If IncludeRetailPrice Then
          iTotalPriceRetailIncVAT = Math.Round(iTotalPriceRetailIncVATForeign * ExRate, RoundDigits)
          iUnitPriceRetailIncVAT = Math.Round(iUnitPriceRetailIncVATForeign * ExRate, RoundDigits)
        End If
        iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceCustomerIncVATForeign * ExRate, RoundDigits)
        iUnitDiscountValueIncVAT = Math.Round(iUnitDiscountValueIncVATForeign * ExRate, RoundDigits)
        iTotalPriceCustomerIncVAT = Math.Round(iTotalPriceCustomerIncVATForeign * ExRate, RoundDigits)
        iTotalDiscountValueIncVAT = Math.Round(iTotalDiscountValueIncVATForeign * ExRate, RoundDigits)
      Else
        If IncludeRetailPrice Then
          iTotalPriceRetailIncVAT = Math.Round(iTotalPriceRetailIncVATForeign / ExRate, RoundDigits)
          iUnitPriceRetailIncVAT = Math.Round(iUnitPriceRetailIncVATForeign / ExRate, RoundDigits)
        End If
        iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceCustomerIncVATForeign / ExRate, RoundDigits)
        iUnitDiscountValueIncVAT = Math.Round(iUnitDiscountValueIncVATForeign / ExRate, RoundDigits)
        iTotalPriceCustomerIncVAT = Math.Round(iTotalPriceCustomerIncVATForeign / ExRate, RoundDigits)
        iTotalDiscountValueIncVAT = Math.Round(iTotalDiscountValueIncVATForeign / ExRate, RoundDigits)
      End If
    End If
  End Sub

  ' Vypocita DPH z netto - zvnitrni
  Protected Sub VATFromNetto(IncludeRetailPrice As Boolean)
    ' The factor is one plus the rate as a fraction; for example 21 % gives 1.21, so a net 100.00
    ' becomes 121.00. A rate of 0 gives a factor of 1 and copies net values into the inc-VAT
    ' fields.
    Dim IncludeVAT As Double = 1 + iVATRate / 100   'Koeficient - pocita se s nadef. DPH

    If IncludeRetailPrice Then
      iTotalPriceRetailIncVAT = Math.Round(iTotalPriceRetail * IncludeVAT, RoundDigits)
      iUnitPriceRetailIncVAT = Math.Round(iUnitPriceRetail * IncludeVAT, RoundDigits)
    End If
    iUnitDiscountValueIncVAT = Math.Round(iUnitDiscountValue * IncludeVAT, RoundDigits)
    iTotalDiscountValueIncVAT = Math.Round(iTotalDiscountValue * IncludeVAT, RoundDigits)
    iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceCustomer * IncludeVAT, RoundDigits)
    iTotalPriceCustomerIncVAT = Math.Round(iTotalPriceCustomer * IncludeVAT, RoundDigits)

    ' The same factor applies to both currencies, with each side rounded to its own digit count;
    ' for example a foreign net 10.000 becomes 12.100.
    If IncludeRetailPrice Then
      iTotalPriceRetailIncVATForeign = Math.Round(iTotalPriceRetailForeign * IncludeVAT, RoundDigitsForeign)
      iUnitPriceRetailIncVATForeign = Math.Round(iUnitPriceRetailForeign * IncludeVAT, RoundDigitsForeign)
    End If
    iUnitDiscountValueIncVATForeign = Math.Round(iUnitDiscountValueForeign * IncludeVAT, RoundDigitsForeign)
    iTotalDiscountValueIncVATForeign = Math.Round(iTotalDiscountValueForeign * IncludeVAT, RoundDigitsForeign)
    iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerForeign * IncludeVAT, RoundDigitsForeign)
    iTotalPriceCustomerIncVATForeign = Math.Round(iTotalPriceCustomerForeign * IncludeVAT, RoundDigitsForeign)
  End Sub

  ' vypocita DPH z brutto - zvnitrni
  Private Sub VATFromBrutto(IncludeRetailPrice As Boolean)
    ' Divides gross by the factor, for example 121.00 / 1.21 = 100.00. Each net figure is rounded
    ' on its own, so net unit price × quantity may differ from the net total by a rounding step.
    Dim IncludeVAT As Double = 1 + iVATRate / 100   'Koeficient - pocita se s nadef. DPH

    If IncludeRetailPrice Then
      iTotalPriceRetail = Math.Round(iTotalPriceRetailIncVAT / IncludeVAT, RoundDigits)
      iUnitPriceRetail = Math.Round(iUnitPriceRetailIncVAT / IncludeVAT, RoundDigits)
    End If
    iUnitDiscountValue = Math.Round(iUnitDiscountValueIncVAT / IncludeVAT, RoundDigits)
    iTotalDiscountValue = Math.Round(iTotalDiscountValueIncVAT / IncludeVAT, RoundDigits)
    iUnitPriceCustomer = Math.Round(iUnitPriceCustomerIncVAT / IncludeVAT, RoundDigits)
    iTotalPriceCustomer = Math.Round(iTotalPriceCustomerIncVAT / IncludeVAT, RoundDigits)

    If IncludeRetailPrice Then
      iTotalPriceRetailForeign = Math.Round(iTotalPriceRetailIncVATForeign / IncludeVAT, RoundDigitsForeign)
      iUnitPriceRetailForeign = Math.Round(iUnitPriceRetailIncVATForeign / IncludeVAT, RoundDigitsForeign)
    End If
    iUnitDiscountValueForeign = Math.Round(iUnitDiscountValueIncVATForeign / IncludeVAT, RoundDigitsForeign)
    iTotalDiscountValueForeign = Math.Round(iTotalDiscountValueIncVATForeign / IncludeVAT, RoundDigitsForeign)
    iUnitPriceCustomerForeign = Math.Round(iUnitPriceCustomerIncVATForeign / IncludeVAT, RoundDigitsForeign)
    iTotalPriceCustomerForeign = Math.Round(iTotalPriceCustomerIncVATForeign / IncludeVAT, RoundDigitsForeign)
  End Sub

  ' provede vypocet DPH
  Protected Sub CalculateVAT()
    ' Each VAT column is the difference of two already rounded figures, so net + VAT equals gross
    ' exactly for every column, for example 121.00 − 100.00 = 21.00.
    iVATUnitPriceRetail = iUnitPriceRetailIncVAT - iUnitPriceRetail
    iVATUnitPriceCustomer = iUnitPriceCustomerIncVAT - iUnitPriceCustomer
    iVATUnitDiscountValue = iUnitDiscountValueIncVAT - iUnitDiscountValue
    iVATTotalPriceRetail = iTotalPriceRetailIncVAT - iTotalPriceRetail
    iVATTotalPriceCustomer = iTotalPriceCustomerIncVAT - iTotalPriceCustomer
    iVATTotalDiscountValue = iTotalDiscountValueIncVAT - iTotalDiscountValue

    ' Foreign VAT columns are computed the same way from foreign figures, so they carry foreign
    ' rounding rather than being converted from the base VAT.
    iVATUnitPriceRetailForeign = iUnitPriceRetailIncVATForeign - iUnitPriceRetailForeign
    iVATUnitPriceCustomerForeign = iUnitPriceCustomerIncVATForeign - iUnitPriceCustomerForeign
    iVATUnitDiscountValueForeign = iUnitDiscountValueIncVATForeign - iUnitDiscountValueForeign
    iVATTotalPriceRetailForeign = iTotalPriceRetailIncVATForeign - iTotalPriceRetailForeign
    iVATTotalPriceCustomerForeign = iTotalPriceCustomerIncVATForeign - iTotalPriceCustomerForeign
    iVATTotalDiscountValueForeign = iTotalDiscountValueIncVATForeign - iTotalDiscountValueForeign
  End Sub

  ' provede vypocet cen podle zadaneho kurzu a zpusobu prepocitavani
  Private Sub CalculateCZECH(Value As Double, Type As ValueType, ByRef Overriden As Boolean)
  End Sub

  ''' <summary>
  ''' Like CalculateCZECH, this hook does nothing and leaves Overriden False, so Calculate continues
  ''' with CalculateGENERAL.
  ''' </summary>
  Private Sub CalculateSLOVAKIA(Value As Double, Type As ValueType, ByRef Overriden As Boolean)
    ' pro tý Slováky nic nebdeme zatim dýlat
  End Sub

  ''' <summary>
  ''' Empty in the same way, so Poland follows the general rules.
  ''' </summary>
  Private Sub CalculatePOLAND(Value As Double, Type As ValueType, ByRef Overriden As Boolean)
    ' pro Polsko to dodelame, pokud to bude potreba
  End Sub

  ' ---------------------------------------------------------------------------------------------------
  ' --- vlastni FCE na vypocet DPH
  ' ---------------------------------------------------------------------------------------------------



  ' JEDNOTKOVA RERAILOVA CENA
  Public Property UnitPriceRetail As Double Implements IDocumentItemAmount.UnitPriceRetail
    Get
      Return iUnitPriceRetail
    End Get
    Set(value As Double)
      ' Every price setter follows one pattern: ignore the write while events are being raised,
      ' store the raw value, then let Calculate round it and re-derive everything else.
      If SuspendReceiveData Then Exit Property
      ' Storing before Calculate matters when SuspendCalculation is True: the raw, unrounded value
      ' then stays in the field while all other figures keep their previous values.
      iUnitPriceRetail = value
      Calculate(value, ValueType.UnitPriceRetail)
    End Set
  End Property

  ' JEDNOTKOVA RERAILOVA CENA S DPH
  Public Property UnitPriceRetailIncVAT As Double Implements IDocumentItemAmount.UnitPriceRetailIncVAT
    Get
      Return iUnitPriceRetailIncVAT
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitPriceRetailIncVAT = value
      Calculate(value, ValueType.UnitPriceRetailIncVAT)
    End Set
  End Property

  ' JEDNOTKOVA ZAKAZNICKA CENA 
  Public Property UnitPriceCustomer As Double Implements IDocumentItemAmount.UnitPriceCustomer
    Get
      Return iUnitPriceCustomer
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitPriceCustomer = value
      Calculate(value, ValueType.UnitPriceCustomer)
    End Set
  End Property

  ' JEDNOTKOVA ZAKAZNICKA CENA S DPH 
  Public Property UnitPriceCustomerIncVAT As Double Implements IDocumentItemAmount.UnitPriceCustomerIncVAT
    Get
      Return iUnitPriceCustomerIncVAT
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitPriceCustomerIncVAT = value
      Calculate(value, ValueType.UnitPriceCustomerIncVAT)
    End Set
  End Property

  ' JEDNOTKOVA SLEVA + ZAOKROUHLENI
  Public Property UnitDiscountValue As Double Implements IDocumentItemAmount.UnitDiscountValue
    Get
      Return iUnitDiscountValue
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitDiscountValue = value
      Calculate(value, ValueType.UnitDiscountValue)
    End Set
  End Property

  ' JEDNOTKOVA SLEVA + ZAOKROUHLENI S DPH
  Public Property UnitDiscountValueIncVAT As Double Implements IDocumentItemAmount.UnitDiscountValueIncVAT
    Get
      Return iUnitDiscountValueIncVAT
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitDiscountValueIncVAT = value
      Calculate(value, ValueType.UnitDiscountValueIncVAT)
    End Set
  End Property

  ' CELKOVA RETAILOVA CENA
  Public Property TotalPriceRetail As Double Implements IDocumentItemAmount.TotalPriceRetail
    Get
      Return iTotalPriceRetail
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceRetail = value
      Calculate(value, ValueType.TotalPriceRetail)
    End Set
  End Property

  ' CELKOVA RETAILOVA CENA S DPH
  Public Property TotalPriceRetailIncVAT As Double Implements IDocumentItemAmount.TotalPriceRetailIncVAT
    Get
      Return iTotalPriceRetailIncVAT
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceRetailIncVAT = value
      Calculate(value, ValueType.TotalPriceRetailIncVAT)
    End Set
  End Property

  ' CELKOVA ZAKAZNICKA CENA 
  Public Property TotalPriceCustomer As Double Implements IDocumentItemAmount.TotalPriceCustomer
    Get
      Return iTotalPriceCustomer
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceCustomer = value
      Calculate(value, ValueType.TotalPriceCustomer)
    End Set
  End Property

  ' CELKOVA ZAKAZNICKA CENA S DPH
  Public Property TotalPriceCustomerIncVAT As Double Implements IDocumentItemAmount.TotalPriceCustomerIncVAT
    Get
      Return iTotalPriceCustomerIncVAT
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceCustomerIncVAT = value
      Calculate(value, ValueType.TotalPriceCustomerIncVAT)
    End Set
  End Property

  ' CELKOVA SLEVA + ZAOKROUHLENI
  Public Property TotalDiscountValue As Double Implements IDocumentItemAmount.TotalDiscountValue
    Get
      Return iTotalDiscountValue
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalDiscountValue = value
      Calculate(value, ValueType.TotalDiscountValue)
    End Set
  End Property

  ' CELKOVA SLEVA + ZAOKROUHLENI S DPH
  Public Property TotalDiscountValueIncVAT As Double Implements IDocumentItemAmount.TotalDiscountValueIncVAT
    Get
      Return iTotalDiscountValueIncVAT
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalDiscountValueIncVAT = value
      Calculate(value, ValueType.TotalDiscountValueIncVAT)
    End Set
  End Property

  ' SLEVA %
  Public Property DiscountPercent As Double Implements IDocumentItemAmount.DiscountPercent
    Get
      Return iDiscountPercent
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iDiscountPercent = value
      Calculate(value, ValueType.DiscountPercent)
    End Set
  End Property

  ' MNOZSTVI porovnani z mnozst. na mn. a od dat.
  Public Property Quantity As Double Implements IDocumentItemAmount.Quantity
    Get
      Return iQuantity
    End Get
    Set(value As Double)
      ' The plain quantity is treated as a single entered quantity: it becomes QuantityA, and the
      ' other two components are cleared.
      If SuspendReceiveData Then Exit Property
      QuantityComplex(value, 0, 0)
    End Set
  End Property

  ''' <summary>
  ''' Also reachable directly, for example from the + operator, and guarded by the same suspension
  ''' check as the setters.
  ''' </summary>
  Public Sub QuantityComplex(QuantityA As Double, QuantityB As Double, QuantityCanceled As Double) Implements IDocumentItemAmount.QuantityComplex
    If SuspendReceiveData Then Exit Sub
    iQuantityA = QuantityA
    iQuantityB = QuantityB
    iQuantityCanceled = QuantityCanceled
    ' Example: entered 5, ordered 2 and canceled 1 give a quantity of 6. A negative result is kept
    ' with its sign, and CalculateGENERAL uses its absolute value.
    iQuantity = iQuantityA + iQuantityB - iQuantityCanceled
    ' Goes through the full Calculate path, so totals are rebuilt from unit prices in the last
    ' typed column and ValuesChanged is raised.
    Calculate(iQuantity, ValueType.Quantity)
  End Sub

  ' MNOZSTVI Z
  Public ReadOnly Property QuantityA As Double
    Get
      Return iQuantityA
    End Get
  End Property

  ' MNOZSTVI od
  Public ReadOnly Property QuantityB As Double
    Get
      Return iQuantityB
    End Get
  End Property

  ' MNOZSTVI zrus
  Public ReadOnly Property QuantityCanceled As Double
    Get
      Return iQuantityCanceled
    End Get
  End Property

  ' vrati TRUE pokud je mnozstvi zaporne (tj. vrubopis, dobropis)
  Public ReadOnly Property QuantityNegative As Boolean
    Get
      ' The result follows the sign of the combined quantity, so it becomes True when canceled
      ' exceeds entered plus ordered, for example 2 + 0 − 3.
      If iQuantity < 0 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  ' JEDNOTKOVA RERAILOVA CENA CIZI MENA
  Public Property UnitPriceRetailForeign As Double Implements IDocumentItemAmount.UnitPriceRetailForeign
    Get
      Return iUnitPriceRetailForeign
    End Get
    Set(value As Double)
      ' Foreign setters behave like the base ones; Calculate rounds the foreign value to
      ' RoundDigitsForeign and converts it back to base with FromForeignToBase.
      If SuspendReceiveData Then Exit Property
      iUnitPriceRetailForeign = value
      Calculate(value, ValueType.UnitPriceRetailForeign)
    End Set
  End Property

  ' JEDNOTKOVA RERAILOVA CENA S DPH CIZI MENA
  Public Property UnitPriceRetailIncVATForeign As Double Implements IDocumentItemAmount.UnitPriceRetailIncVATForeign
    Get
      Return iUnitPriceRetailIncVATForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitPriceRetailIncVATForeign = value
      Calculate(value, ValueType.UnitPriceRetailIncVATForeign)
    End Set
  End Property

  ' JEDNOTKOVA ZAKAZNICKA CENA CIZI MENA
  Public Property UnitPriceCustomerForeign As Double Implements IDocumentItemAmount.UnitPriceCustomerForeign
    Get
      Return iUnitPriceCustomerForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitPriceCustomerForeign = value
      Calculate(value, ValueType.UnitPriceCustomerForeign)
    End Set
  End Property

  ' JEDNOTKOVA ZAKAZNICKA CENA S DPH CIZI MENA
  Public Property UnitPriceCustomerIncVATForeign As Double Implements IDocumentItemAmount.UnitPriceCustomerIncVATForeign
    Get
      Return iUnitPriceCustomerIncVATForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitPriceCustomerIncVATForeign = value
      Calculate(value, ValueType.UnitPriceCustomerIncVATForeign)
    End Set
  End Property

  ' JEDNOTKOVA SLEVA + ZAOKROUHLENI CIZI MENA
  Public Property UnitDiscountValueForeign As Double Implements IDocumentItemAmount.UnitDiscountValueForeign
    Get
      Return iUnitDiscountValueForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitDiscountValueForeign = value
      Calculate(value, ValueType.UnitDiscountValueForeign)
    End Set
  End Property

  ' JEDNOTKOVA SLEVA + ZAOKROUHLENI S DPH CIZI MENA
  Public Property UnitDiscountValueIncVATForeign As Double Implements IDocumentItemAmount.UnitDiscountValueIncVATForeign
    Get
      Return iUnitDiscountValueIncVATForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iUnitDiscountValueIncVATForeign = value
      Calculate(value, ValueType.UnitDiscountValueIncVATForeign)
    End Set
  End Property

  ' CELKOVA RETAILOVA CENA CIZI MENA
  Public Property TotalPriceRetailForeign As Double Implements IDocumentItemAmount.TotalPriceRetailForeign
    Get
      Return iTotalPriceRetailForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceRetailForeign = value
      Calculate(value, ValueType.TotalPriceRetailForeign)
    End Set
  End Property

  ' CELKOVA RETAILOVA CENA S DPH CIZI MENA
  Public Property TotalPriceRetailIncVATForeign As Double Implements IDocumentItemAmount.TotalPriceRetailIncVATForeign
    Get
      Return iTotalPriceRetailIncVATForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceRetailIncVATForeign = value
      Calculate(value, ValueType.TotalPriceRetailIncVATForeign)
    End Set
  End Property

  ' CELKOVA ZAKAZNICKA CENA CIZI MENA
  Public Property TotalPriceCustomerForeign As Double Implements IDocumentItemAmount.TotalPriceCustomerForeign
    Get
      Return iTotalPriceCustomerForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceCustomerForeign = value
      Calculate(value, ValueType.TotalPriceCustomerForeign)
    End Set
  End Property

  ' CELKOVA ZAKAZNICKA CENA S DPH CIZI MENA
  Public Property TotalPriceCustomerIncVATForeign As Double Implements IDocumentItemAmount.TotalPriceCustomerIncVATForeign
    Get
      Return iTotalPriceCustomerIncVATForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalPriceCustomerIncVATForeign = value
      Calculate(value, ValueType.TotalPriceCustomerIncVATForeign)
    End Set
  End Property

  ' CELKOVA SLEVA + ZAOKROUHLENI CIZI MENA
  Public Property TotalDiscountValueForeign As Double Implements IDocumentItemAmount.TotalDiscountValueForeign
    Get
      Return iTotalDiscountValueForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalDiscountValueForeign = value
      Calculate(value, ValueType.TotalDiscountValueForeign)
    End Set
  End Property

  ' CELKOVA SLEVA + ZAOKROUHLENI S DPH CIZI MENA
  Public Property TotalDiscountValueIncVATForeign As Double Implements IDocumentItemAmount.TotalDiscountValueIncVATForeign
    Get
      Return iTotalDiscountValueIncVATForeign
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      iTotalDiscountValueIncVATForeign = value
      Calculate(value, ValueType.TotalDiscountValueIncVATForeign)
    End Set
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATUnitPriceRetail As Double Implements IDocumentItemAmount.VATUnitPriceRetail
    Get
      ' The VAT getters return what CalculateVAT last stored; they are not recomputed on read, so
      ' after a suspended calculation they may lag behind the prices.
      Return iVATUnitPriceRetail
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATUnitPriceCustomer As Double Implements IDocumentItemAmount.VATUnitPriceCustomer
    Get
      Return iVATUnitPriceCustomer
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATUnitDiscountValue As Double Implements IDocumentItemAmount.VATUnitDiscountValue
    Get
      Return iVATUnitDiscountValue
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATTotalPriceRetail As Double Implements IDocumentItemAmount.VATTotalPriceRetail
    Get
      Return iVATTotalPriceRetail
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATTotalPriceCustomer As Double Implements IDocumentItemAmount.VATTotalPriceCustomer
    Get
      Return iVATTotalPriceCustomer
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATTotalDiscountValue As Double Implements IDocumentItemAmount.VATTotalDiscountValue
    Get
      Return iVATTotalDiscountValue
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATUnitPriceRetailForeign As Double Implements IDocumentItemAmount.VATUnitPriceRetailForeign
    Get
      Return iVATUnitPriceRetailForeign
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATUnitPriceCustomerForeign As Double Implements IDocumentItemAmount.VATUnitPriceCustomerForeign
    Get
      Return iVATUnitPriceCustomerForeign
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATUnitDiscountValueForeign As Double Implements IDocumentItemAmount.VATUnitDiscountValueForeign
    Get
      Return iVATUnitDiscountValueForeign
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATTotalPriceRetailForeign As Double Implements IDocumentItemAmount.VATTotalPriceRetailForeign
    Get
      Return iVATTotalPriceRetailForeign
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATTotalPriceCustomerForeign As Double Implements IDocumentItemAmount.VATTotalPriceCustomerForeign
    Get
      Return iVATTotalPriceCustomerForeign
    End Get
  End Property

  ' SLOUPEC DPH CELKOVA RETAILOVA CENA DOLAR
  Public ReadOnly Property VATTotalDiscountValueForeign As Double Implements IDocumentItemAmount.VATTotalDiscountValueForeign
    Get
      Return iVATTotalDiscountValueForeign
    End Get
  End Property

  ' JEDNOTKOVA NAKUPNI CENA
  Public Property UnitPurchasePrice As Double Implements IDocumentItemAmount.UnitPurchasePrice
    Get
      Return iUnitPurchasePrice
    End Get
    Set(value As Double)
      If SuspendReceiveData Then Exit Property
      ' No Calculate call and no event follow, so setting the purchase price never changes any
      ' selling figure.
      iUnitPurchasePrice = value
    End Set
  End Property

  ' ---------------------------------------------------------------------------------------------------
  ' --- operation overload
  ' ---------------------------------------------------------------------------------------------------
  Public Shared Operator +(Amount1 As DocumentItemAmount, Amount2 As DocumentItemAmount) As DocumentItemAmount
    ' Combines two line amounts by summing their totals and quantity components on the side given
    ' by the left operand's last typed column, then letting the normal setters re-derive unit
    ' prices and everything else.
    Try
      ' DI refers to the same object as Amount1, so the left operand itself is changed and
      ' returned; Amount2 is only read.
      Dim DI As DocumentItemAmount = Amount1

      ' Only the totals of this one column are summed. The other currency and VAT side come from
      ' conversion and VAT rules, not from adding the operands' figures.
      Select Case Amount1.LastChangedValueColumn

        Case ValueColumns.BaseCurrency,
             ValueColumns._other
          ' Both sums are taken before QuantityComplex runs, because that call rebuilds Amount1's
          ' totals from its unit prices and would overwrite the values needed here.
          Dim NewTotalPriceRetail As Double = Amount1.TotalPriceRetail + Amount2.TotalPriceRetail
          Dim NewTotalPriceCustomer As Double = Amount1.TotalPriceCustomer + Amount2.TotalPriceCustomer
          ' Each quantity component is added separately, so the combined quantity is (A1 + A2) +
          ' (B1 + B2) − (C1 + C2).
          DI.QuantityComplex(Amount1.QuantityA + Amount2.QuantityA, Amount1.QuantityB + Amount2.QuantityB, Amount1.QuantityCanceled + Amount2.QuantityCanceled)
          ' Retail is set before customer: the retail setter re-derives the customer price from
          ' the held discount, and the customer total written next then replaces that value.
          ' Example: quantities 2 and 3 with retail totals 20.00 and 36.00 give 56.00 over 5, a
          ' unit price of 11.20.
          DI.TotalPriceRetail = NewTotalPriceRetail
          DI.TotalPriceCustomer = NewTotalPriceCustomer

        Case ValueColumns.BaseCurrencyIncVAT
          Dim NewTotalPriceRetailIncVAT As Double = Amount1.TotalPriceRetailIncVAT + Amount2.TotalPriceRetailIncVAT
          Dim NewTotalPriceCustomerIncVAT As Double = Amount1.TotalPriceCustomerIncVAT + Amount2.TotalPriceCustomerIncVAT
          DI.QuantityComplex(Amount1.QuantityA + Amount2.QuantityA, Amount1.QuantityB + Amount2.QuantityB, Amount1.QuantityCanceled + Amount2.QuantityCanceled)
          DI.TotalPriceRetailIncVAT = NewTotalPriceRetailIncVAT
          DI.TotalPriceCustomerIncVAT = NewTotalPriceCustomerIncVAT

        Case ValueColumns.ForeignCurrency
          Dim NewTotalPriceRetailForeign As Double = Amount1.TotalPriceRetailForeign + Amount2.TotalPriceRetailForeign
          Dim NewTotalPriceCustomerForeign As Double = Amount1.TotalPriceCustomerForeign + Amount2.TotalPriceCustomerForeign
          DI.QuantityComplex(Amount1.QuantityA + Amount2.QuantityA, Amount1.QuantityB + Amount2.QuantityB, Amount1.QuantityCanceled + Amount2.QuantityCanceled)
          DI.TotalPriceRetailForeign = NewTotalPriceRetailForeign
          DI.TotalPriceCustomerForeign = NewTotalPriceCustomerForeign

        Case ValueColumns.ForeignCurrencyIncVAT
          Dim NewTotalPriceRetailIncVATForeign As Double = Amount1.TotalPriceRetailIncVATForeign + Amount2.TotalPriceRetailIncVATForeign
          Dim NewTotalPriceCustomerIncVATForeign As Double = Amount1.TotalPriceCustomerIncVATForeign + Amount2.TotalPriceCustomerIncVATForeign
          DI.QuantityComplex(Amount1.QuantityA + Amount2.QuantityA, Amount1.QuantityB + Amount2.QuantityB, Amount1.QuantityCanceled + Amount2.QuantityCanceled)
          DI.TotalPriceRetailIncVATForeign = NewTotalPriceRetailIncVATForeign
          DI.TotalPriceCustomerIncVATForeign = NewTotalPriceCustomerIncVATForeign

      End Select

      ' The returned object is Amount1, so an expression such as a = a + b updates a in place and
      ' returns it.
      Return DI

    Catch ex As Exception
      Throw ex
    End Try
  End Operator

  ' ---------------------------------------------------------------------------------------------------
  ' --- IDisposable Support
  ' ---------------------------------------------------------------------------------------------------
  Private disposedValue As Boolean ' To detect redundant calls

  ''' <summary>
  ''' The flag is only recorded: no resources are released, and no other member checks
  ''' disposedValue, so the object stays usable after disposal.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not disposedValue Then
      If disposing Then
      End If
    End If
    disposedValue = True
  End Sub

  ''' <summary>
  ''' Calls Dispose(True) and nothing more; there is no finalizer in this class and no
  ''' GC.SuppressFinalize call.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
  End Sub

End Class
End Namespace
