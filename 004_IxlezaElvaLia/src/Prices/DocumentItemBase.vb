' Holds every price of one document line in four column groups: base currency and foreign
' currency, each both excluding and including VAT. Each group covers retail price, customer price
' and discount, per unit and in total, and all of them are recomputed when any one is set. Each
' price, discount, quantity, VAT-rate and exchange-rate setter stores its input and calls
' Calculate. Calculate runs CalculateGENERAL, which fills the sibling values in the edited column,
' converts to the other currency, derives the other VAT side, and finishes with CalculateVAT. The
' behavior enums choose which value is held steady. SuspendReceiveData blocks setters while
' ValuesChanged handlers run, and SuspendCalculation skips the arithmetic.
Imports System.ComponentModel

Namespace Prices

''' <summary>
''' Base for one priced line. Derived classes supply LoadDefaults. They can also set the protected
''' fields directly, for example the base currency or ExRateDivide, which have no public setter.
''' Fields written directly bypass Calculate and raise no events.
''' </summary>
Public MustInherit Class DocumentItemBase
    Implements IDisposable

    ''' <summary>
    ''' Raised with the item itself as argument, mainly by configuration setters such as
    ''' CountryModel, RoundDigits or the behavior properties.
    ''' </summary>
    Public Event PropertyChanged(PC As DocumentItemBase)
    ''' <summary>
    ''' Raised after every Calculate call, even one skipped by SuspendCalculation, once all derived
    ''' fields hold their final values. Handlers run with SuspendReceiveData set, so any values they
    ''' write back through the public setters are ignored.
    ''' </summary>
    Public Event ValuesChanged(PC As DocumentItemBase)

    ''' <summary>
    ''' Lets derived classes announce a change made outside Calculate, such as after loading data.
    ''' Both events fire while incoming writes are blocked, so a bound control echoing its value
    ''' back cannot start a recalculation in the middle of the notification.
    ''' </summary>
    Protected Sub RaiseEvents()
        ' While this flag is True, every value setter exits before storing anything.
        SuspendReceiveData = True
        Try
            RaiseEvent PropertyChanged(Me)
            RaiseEvent ValuesChanged(Me)
        Catch ex As Exception
            Throw ex
        Finally
            ' Cleared in Finally so that an exception thrown by a handler does not leave the item
            ' permanently refusing input.
            SuspendReceiveData = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets all amounts, VAT differences, quantity, discount percent, VAT rate and purchase price
    ''' back to their neutral values by writing the fields directly. It runs no calculation and
    ''' raises no event. Country models, currencies, rounding digits, the behavior enums and
    ''' LastChangedValue are left as they were.
    ''' </summary>
    Protected Sub ResetPrices()
        Try
            ' The fields below are written directly rather than through the setters, so Calculate
            ' is not triggered either way. Because Finally always sets the flag to False, a caller
            ' that had set SuspendCalculation True before calling this finds it False afterwards.
            SuspendCalculation = True


            Me.iTotalPriceRetailIncVAT = 0
            Me.iTotalPriceRetail = 0
            Me.iUnitPriceRetailIncVAT = 0
            Me.iUnitPriceRetail = 0

            Me.iUnitPriceCustomerIncVAT = 0
            Me.iUnitPriceCustomer = 0
            Me.iUnitDiscountValueIncVAT = 0
            Me.iUnitDiscountValue = 0
            Me.iTotalPriceCustomer = 0
            Me.iTotalPriceCustomerIncVAT = 0
            Me.iTotalDiscountValue = 0
            Me.iTotalDiscountValueIncVAT = 0

            Me.iTotalPriceRetailIncVATForeign = 0
            Me.iTotalPriceRetailForeign = 0
            Me.iUnitPriceRetailIncVATForeign = 0
            Me.iUnitPriceRetailForeign = 0

            Me.iUnitPriceCustomerIncVATForeign = 0
            Me.iUnitPriceCustomerForeign = 0
            Me.iUnitDiscountValueIncVATForeign = 0
            Me.iUnitDiscountValueForeign = 0
            Me.iTotalPriceCustomerForeign = 0
            Me.iTotalPriceCustomerIncVATForeign = 0
            Me.iTotalDiscountValueForeign = 0
            Me.iTotalDiscountValueIncVATForeign = 0

            Me.iVATUnitPriceRetail = 0
            Me.iVATUnitPriceCustomer = 0
            Me.iVATUnitDiscountValue = 0
            Me.iVATTotalPriceRetail = 0
            Me.iVATTotalPriceCustomer = 0
            Me.iVATTotalDiscountValue = 0

            Me.iVATUnitPriceRetailForeign = 0
            Me.iVATUnitPriceCustomerForeign = 0
            Me.iVATUnitDiscountValueForeign = 0
            Me.iVATTotalPriceRetailForeign = 0
            Me.iVATTotalPriceCustomerForeign = 0
            Me.iVATTotalDiscountValueForeign = 0

            Me.iQuantity = 0
            ' An exchange rate of 1 makes later currency conversions pass amounts through
            ' unchanged. A rate of 0 would make the divide path in the conversions divide by zero.
            Me.iExRate = 1

            Me.iDiscountPercent = 0
            Me.iVATRate = 0

            Me.iUnitPurchasePrice = 0

        Catch ex As Exception
            Throw ex
        Finally
            SuspendCalculation = False
        End Try
    End Sub

    ''' <summary>
    ''' Both overloads must be supplied by each derived class. One of them receives a
    ''' DocumentItemData record to initialise from.
    ''' </summary>
    Public MustOverride Sub LoadDefaults()
    Public MustOverride Sub LoadDefaults(Data As Documents.DocumentItemData)

    ''' <summary>
    ''' Set True only while ValuesChanged or PropertyChanged notifications run, from Calculate or
    ''' RaiseEvents, and reset to False in Finally. Every value setter checks it first.
    ''' </summary>
    Protected SuspendReceiveData As Boolean = False

    ''' <summary>
    ''' Calculate dispatches on iCountryModel. iCountryModelV2 is only stored and reported through
    ''' its property in this class.
    ''' </summary>
    Protected iCountryModel As Culture.CountryModels = Culture.CountryModels.CzechRepublic
    Protected iCountryModelV2 As Culture.CountryModels = Culture.CountryModels.CzechRepublic
    ''' <summary>
    ''' Both currencies start as _notset. Nothing in this class reads them during calculation;
    ''' conversions depend only on the exchange rate.
    ''' </summary>
    Protected iIDCurrencyBase As Culture.Currencies = Culture.Currencies._notset
    Protected iIDCurrencyForeign As Culture.Currencies = Culture.Currencies._notset
    ''' <summary>
    ''' Percentage, not a fraction. A value of 21 gives a VAT factor of 1.21 in VATFromNetto and
    ''' VATFromBrutto.
    ''' </summary>
    Protected iVATRate As Double = 0
    ''' <summary>
    ''' -1 is the initial value before a measurement unit is chosen. It is only stored and returned
    ''' here.
    ''' </summary>
    Protected iIDMeasurementUnit As Integer = -1
    ''' <summary>
    ''' Conversion factor between the currencies. When ExRateDivide is False, foreign = base /
    ''' ExRate and base = foreign * ExRate; when it is True, the operations swap.
    ''' </summary>
    Protected iExRate As Double = 1
    ''' <summary>
    ''' Chooses between dividing and multiplying by ExRate in FromBaseToForeign and
    ''' FromForeignToBase. It can be changed only through this protected field.
    ''' </summary>
    Protected iExRateDivide As Boolean = False

    ''' <summary>
    ''' Decimal places for base-currency amounts. Math.Round with a digit count uses
    ''' round-half-to-even by default, so 0.125 becomes 0.12, not 0.13.
    ''' </summary>
    Protected iRoundDigits As Integer = 2
    ''' <summary>
    ''' Foreign-currency amounts keep three decimals by default, so a conversion such as 1 / 25 =
    ''' 0.04 or 10 / 3 = 3.333 keeps more precision than the base column.
    ''' </summary>
    Protected iRoundDigitsForeign As Integer = 3

    ''' <summary>
    ''' Defaults for the three hold rules. Changing retail keeps the discount percent, changing the
    ''' exchange rate keeps foreign amounts, and changing VAT keeps net amounts.
    ''' </summary>
    Protected iRetailPriceBehavior As RetailPriceBehaviors = RetailPriceBehaviors.HoldCustomerDiscount
    Protected iExRateBehavior As ExRateBehaviors = ExRateBehaviors.HoldForeignCurrency
    Protected iVatRateBehavior As VatRateBehaviors = VatRateBehaviors.HoldPricesExclVAT

    Public Property CountryModel() As Culture.CountryModels
        Get
            Return iCountryModel
        End Get
        Set(value As Culture.CountryModels)
            iCountryModel = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    Public Property CountryModelV2() As Culture.CountryModels
        Get
            Return iCountryModelV2
        End Get
        Set(value As Culture.CountryModels)
            iCountryModelV2 = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    Public ReadOnly Property IDCurrencyBase() As Culture.Currencies
        Get
            Return iIDCurrencyBase
        End Get
    End Property

    Public Property IDCurrencyForeign() As Culture.Currencies
        Get
            Return iIDCurrencyForeign
        End Get
        Set(value As Culture.Currencies)
            iIDCurrencyForeign = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    ''' <summary>
    ''' Setting the VAT rate goes through Calculate with ValueType.VatRate, and VatRateBehavior
    ''' decides whether net or gross amounts are recomputed.
    ''' </summary>
    Public Property VATRate() As Double
        Get
            Return iVATRate
        End Get
        Set(value As Double)
            RaiseEvent PropertyChanged(Me)
            ' Rejected writes stop here, while a handler is running, so the stored rate and all
            ' amounts stay as they were.
            If SuspendReceiveData Then Exit Property
            iVATRate = value
            Calculate(value, ValueType.VatRate)
        End Set
    End Property

    Public Property IDMeasurementUnit() As Integer
        Get
            Return iIDMeasurementUnit
        End Get
        Set(value As Integer)
            iIDMeasurementUnit = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    ''' <summary>
    ''' The new rate is stored and then Calculate re-derives one currency from the other according
    ''' to ExRateBehavior. Unlike VATRate, it raises no PropertyChanged of its own.
    ''' </summary>
    Public Property ExRate() As Double
        Get
            Return iExRate
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iExRate = value
            Calculate(value, ValueType.ExRate)
        End Set
    End Property

    ''' <summary>
    ''' Read-only from outside. The value comes from the protected field iExRateDivide.
    ''' </summary>
    Public ReadOnly Property ExRateDivide() As Boolean
        Get
            Return iExRateDivide
        End Get
    End Property

    Public Property RoundDigits() As Integer
        Get
            Return iRoundDigits
        End Get
        Set(value As Integer)
            iRoundDigits = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    Public Property RoundDigitsForeign() As Integer
        Get
            Return iRoundDigitsForeign
        End Get
        Set(value As Integer)
            iRoundDigitsForeign = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    Public Property RetailPriceBehavior() As RetailPriceBehaviors
        Get
            Return iRetailPriceBehavior
        End Get
        Set(value As RetailPriceBehaviors)
            iRetailPriceBehavior = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    Public Property ExRateBehavior() As ExRateBehaviors
        Get
            Return iExRateBehavior
        End Get
        Set(value As ExRateBehaviors)
            iExRateBehavior = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    Public Property VatRateBehavior() As VatRateBehaviors
        Get
            Return iVatRateBehavior
        End Get
        Set(value As VatRateBehaviors)
            iVatRateBehavior = value
            RaiseEvent PropertyChanged(Me)
        End Set
    End Property

    ''' <summary>
    ''' When True, Calculate still sets no fields but raises ValuesChanged. The setters have already
    ''' stored their raw, unrounded input by then, so the values in the other columns stay stale
    ''' until a later calculation.
    ''' </summary>
    Public Property SuspendCalculation As Boolean = False

    ''' <summary>
    ''' Backing field for LastChangedValue. It starts as _na, which matches no Case in the setter's
    ''' Select, so the column stays at its default _other.
    ''' </summary>
    Private internal_LastChangedValue As ValueType = ValueType._na

    ''' <summary>
    ''' Column of the most recently edited price field. The DiscountPercent and Quantity branches of
    ''' CalculateGENERAL use it to decide which column to recompute from. _other is treated like
    ''' BaseCurrency there.
    ''' </summary>
    Public Property LastChangedValueColumn As ValueColumns = ValueColumns._other

    ''' <summary>
    ''' Assigned by Calculate before every calculation with the type being changed. Setting it also
    ''' records which column that type belongs to.
    ''' </summary>
    Public Property LastChangedValue() As ValueType
        Get
            Return internal_LastChangedValue
        End Get
        Set(value As ValueType)
            internal_LastChangedValue = value
            ' Only the 24 price types map to a column. DiscountPercent, Quantity, VatRate, ExRate
            ' and _na match no Case, so the column from the previous price edit is kept. That is
            ' why a discount or quantity change recomputes from the column the user last typed a
            ' price into.
            Select Case value
                Case ValueType.UnitPriceRetail, ValueType.UnitPriceCustomer, ValueType.UnitDiscountValue, ValueType.TotalPriceRetail, ValueType.TotalPriceCustomer, ValueType.TotalDiscountValue
                    LastChangedValueColumn = ValueColumns.BaseCurrency
                Case ValueType.UnitPriceRetailIncVAT, ValueType.UnitPriceCustomerIncVAT, ValueType.UnitDiscountValueIncVAT, ValueType.TotalPriceRetailIncVAT, ValueType.TotalPriceCustomerIncVAT, ValueType.TotalDiscountValueIncVAT
                    LastChangedValueColumn = ValueColumns.BaseCurrencyIncVAT
                Case ValueType.UnitPriceRetailForeign, ValueType.UnitPriceCustomerForeign, ValueType.UnitDiscountValueForeign, ValueType.TotalPriceRetailForeign, ValueType.TotalPriceCustomerForeign, ValueType.TotalDiscountValueForeign
                    LastChangedValueColumn = ValueColumns.ForeignCurrency
                Case ValueType.UnitPriceRetailIncVATForeign, ValueType.UnitPriceCustomerIncVATForeign, ValueType.UnitDiscountValueIncVATForeign, ValueType.TotalPriceRetailIncVATForeign, ValueType.TotalPriceCustomerIncVATForeign, ValueType.TotalDiscountValueIncVATForeign
                    LastChangedValueColumn = ValueColumns.ForeignCurrencyIncVAT
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Central dispatcher called by every value setter once the raw value is stored. It records the
    ''' change, runs the country routine and the general routine unless calculation is suspended,
    ''' then notifies listeners with input blocked. Value is passed on so each branch can round the
    ''' entered number itself.
    ''' </summary>
    Private Sub Calculate(Value As Double, Type As ValueType)
        Try
            Dim HasOverride As Boolean = False

            ' With SuspendCalculation set, the whole calculation is skipped, including the
            ' LastChangedValue update.
            If Not SuspendCalculation Then
                ' Assigned before dispatch. For DiscountPercent or Quantity this leaves
                ' LastChangedValueColumn untouched, so the branches below still see the column of
                ' the previous price edit.
                LastChangedValue = Type

                ' Country routines receive HasOverride by reference and may set it to claim the
                ' calculation. The three routines shown do not set it, so CalculateGENERAL always
                ' runs after them.
                Select Case iCountryModel
                    Case Culture.CountryModels.CzechRepublic
                        CalculateCZECH(Value, Type, HasOverride)
                    Case Culture.CountryModels.Slovakia
                        CalculateSLOVAKIA(Value, Type, HasOverride)
                    Case Culture.CountryModels.Poland
                        CalculatePOLAND(Value, Type, HasOverride)
                    Case Else
                        CalculateGENERAL(Value, Type)
                End Select

                ' The general calculation runs only when no country routine has reported handling
                ' the value itself.
                If Not HasOverride Then
                    CalculateGENERAL(Value, Type)
                End If
            End If

            ' Blocks the value setters while ValuesChanged handlers read the freshly computed
            ' fields, so a handler writing a value back cannot trigger a nested Calculate.
            SuspendReceiveData = True
            RaiseEvent ValuesChanged(Me)

        Catch ex As Exception
            Throw ex
        Finally
            SuspendReceiveData = False
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes every dependent amount from the one value just set. First it fills the remaining
    ''' retail, customer and discount values in the edited column. Then it copies them to the other
    ''' currency and derives the other VAT side, and finally it recomputes the VAT differences. The
    ''' boolean passed to the helpers says whether retail prices are copied as well; it is False
    ''' when only customer or discount values changed, so retail is left alone.
    ''' </summary>
    Private Sub CalculateGENERAL(Value As Double, Type As ValueType)

        Dim VATFactor As Double = 1 + (iVATRate / 100)
        ' Totals are always built from the absolute quantity, so a negative quantity still yields
        ' positive amounts. The sign is exposed only through QuantityNegative. At quantity 0 the
        ' total-to-unit branches keep the unit price, as the Quantity branch does, instead of
        ' dividing by zero.
        Dim AbsQuantity As Double = Math.Abs(iQuantity)

        ' There is one Case per ValueType except _na. A type that matches no Case goes straight to
        ' CalculateVAT.
        Select Case Type
            ' Retail net unit price in base currency. The total follows from quantity, then
            ' RetailPriceBehavior decides whether the customer price moves with the retail price
            ' or stays fixed.
            Case ValueType.UnitPriceRetail
                ' Value is rounded here, replacing the unrounded copy the setter stored.
                iUnitPriceRetail = Math.Round(Value, RoundDigits)
                iTotalPriceRetail = iUnitPriceRetail * AbsQuantity

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        ' Keeps the discount percent. For example, a retail price of 100 with 15 %
                        ' gives a customer price of round(100 - 1 * 15, 2) = 85 and a unit
                        ' discount of 15.
                        iUnitPriceCustomer = Math.Round(iUnitPriceRetail - ((iUnitPriceRetail / 100) * iDiscountPercent), RoundDigits)
                        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomer = iUnitPriceCustomer
                        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                        ' Keeps the customer price and recomputes the percent at two decimals. For
                        ' example, retail 120 with customer 90 gives (100 / 120) * 30 = 25.
                        iDiscountPercent = Math.Round((100 / iUnitPriceRetail) * (iUnitPriceRetail - iUnitPriceCustomer), 2)
                End Select

                ' Customer and discount totals are built from unit values times the absolute
                ' quantity here, without further rounding.
                iTotalPriceCustomer = iUnitPriceCustomer * AbsQuantity
                iTotalDiscountValue = iUnitDiscountValue * AbsQuantity

                ' The order matters. The foreign net values must be updated before VATFromNetto,
                ' because VATFromNetto builds the foreign incl.-VAT values from them rather than
                ' from base gross amounts.
                FromBaseToForeign(True, False)
                VATFromNetto(True)

            ' Same as the net retail branch, but working in the base incl.-VAT column. It then
            ' converts the gross values to foreign currency and derives net amounts with
            ' VATFromBrutto.
            Case ValueType.UnitPriceRetailIncVAT
                iUnitPriceRetailIncVAT = Math.Round(Value, RoundDigits)
                iTotalPriceRetailIncVAT = iUnitPriceRetailIncVAT * AbsQuantity

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceRetailIncVAT - ((iUnitPriceRetailIncVAT / 100) * iDiscountPercent), RoundDigits)
                        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomerIncVAT = iUnitPriceCustomerIncVAT
                        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                        iDiscountPercent = Math.Round((100 / iUnitPriceRetailIncVAT) * (iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT), 2)
                End Select

                iTotalPriceCustomerIncVAT = iUnitPriceCustomerIncVAT * AbsQuantity
                iTotalDiscountValueIncVAT = iUnitDiscountValueIncVAT * AbsQuantity

                ' Passes IncVAT True so the incl.-VAT values are converted. VATFromBrutto then
                ' divides out VAT in both currencies.
                FromBaseToForeign(True, True)
                VATFromBrutto(True)


            ' Retail total entered directly. The unit price is derived by dividing by quantity,
            ' and the rest proceeds as in the unit-price branch.
            Case ValueType.TotalPriceRetail
                iTotalPriceRetail = Math.Round(Value, RoundDigits)
                ' For example, a total of 300 with a quantity of 4 or -4 gives a unit price of 75.
                ' At quantity 0 the previous unit price is kept.
                iUnitPriceRetail = If(AbsQuantity = 0, iUnitPriceRetail, Math.Round(iTotalPriceRetail / AbsQuantity, RoundDigits))

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomer = Math.Round(iUnitPriceRetail - ((iUnitPriceRetail / 100) * iDiscountPercent), RoundDigits)
                        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomer = iUnitPriceCustomer
                        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                        iDiscountPercent = Math.Round((100 / iUnitPriceRetail) * (iUnitPriceRetail - iUnitPriceCustomer), 2)
                End Select

                iTotalPriceCustomer = iUnitPriceCustomer * AbsQuantity
                iTotalDiscountValue = iUnitDiscountValue * AbsQuantity

                FromBaseToForeign(True, False)
                VATFromNetto(True)

            Case ValueType.TotalPriceRetailIncVAT
                iTotalPriceRetailIncVAT = Math.Round(Value, RoundDigits)
                iUnitPriceRetailIncVAT = If(AbsQuantity = 0, iUnitPriceRetailIncVAT, Math.Round(iTotalPriceRetailIncVAT / AbsQuantity, RoundDigits))

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceRetailIncVAT - ((iUnitPriceRetailIncVAT / 100) * iDiscountPercent), RoundDigits)
                        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomerIncVAT = iUnitPriceCustomerIncVAT
                        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                        iDiscountPercent = Math.Round((100 / iTotalPriceRetailIncVAT) * (iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT), 2)
                End Select

                iTotalPriceCustomerIncVAT = iUnitPriceCustomerIncVAT * AbsQuantity
                iTotalDiscountValueIncVAT = iUnitDiscountValueIncVAT * AbsQuantity

                FromBaseToForeign(True, True)
                VATFromBrutto(True)


            ' Customer net unit price entered. Retail stays fixed, and the discount value and
            ' percent are derived as retail minus customer.
            Case ValueType.UnitPriceCustomer
                iUnitPriceCustomer = Math.Round(Value, RoundDigits)
                iTotalPriceCustomer = iUnitPriceCustomer * AbsQuantity
                ' The unit discount is the difference of two rounded prices, so it needs no
                ' further rounding.
                iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer
                ' For example, retail 80 and customer 60 give round((100 / 80) * 20, 2) = 25 %.
                iDiscountPercent = Math.Round((100 / iUnitPriceRetail) * (iUnitPriceRetail - iUnitPriceCustomer), 2)


                ' IncludeRetailPrice False means the foreign retail prices and retail incl. VAT
                ' are not touched. Only customer and discount values propagate.
                FromBaseToForeign(False, False)
                VATFromNetto(False)

            Case ValueType.UnitPriceCustomerIncVAT
                iUnitPriceCustomerIncVAT = Math.Round(Value, RoundDigits)
                iTotalPriceCustomerIncVAT = iUnitPriceCustomerIncVAT * AbsQuantity
                iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT
                iDiscountPercent = Math.Round((100 / iUnitPriceRetailIncVAT) * (iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT), 2)


                FromBaseToForeign(False, True)
                VATFromBrutto(False)


            ' Customer total entered. The unit price is derived by dividing by quantity, and the
            ' discount percent is taken from the totals rather than the unit prices.
            Case ValueType.TotalPriceCustomer
                iTotalPriceCustomer = Math.Round(Value, RoundDigits)
                ' For example, a total of 100 over a quantity of 3 gives a unit price of 33.33.
                ' That unit price times 3 is 99.99, so unit and total customer values can differ
                ' by rounding.
                iUnitPriceCustomer = If(AbsQuantity = 0, iUnitPriceCustomer, Math.Round(iTotalPriceCustomer / AbsQuantity, RoundDigits))
                iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer
                iDiscountPercent = Math.Round((100 / iTotalPriceRetail) * (iTotalPriceRetail - iTotalPriceCustomer), 2)

                FromBaseToForeign(False, False)
                VATFromNetto(False)

            Case ValueType.TotalPriceCustomerIncVAT
                iTotalPriceCustomerIncVAT = Math.Round(Value, RoundDigits)
                iUnitPriceCustomerIncVAT = If(AbsQuantity = 0, iUnitPriceCustomerIncVAT, Math.Round(iTotalPriceCustomerIncVAT / AbsQuantity, RoundDigits))
                iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT
                iDiscountPercent = Math.Round((100 / iTotalPriceRetailIncVAT) * (iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT), 2)

                FromBaseToForeign(False, True)
                VATFromBrutto(False)


            ' Discount amount per unit entered. The customer price becomes retail minus discount,
            ' and the percent follows from unit prices.
            Case ValueType.UnitDiscountValue
                iUnitDiscountValue = Math.Round(Value, RoundDigits)
                ' Unlike the price branches, the total discount is rounded again. For example, a
                ' unit discount of 2.5 at quantity 3 gives 7.5.
                iTotalDiscountValue = Math.Round(iUnitDiscountValue * AbsQuantity, RoundDigits)
                ' The customer total is taken from the retail total minus the discount total, not
                ' from the unit customer price times quantity.
                iTotalPriceCustomer = iTotalPriceRetail - iTotalDiscountValue
                iUnitPriceCustomer = iUnitPriceRetail - iUnitDiscountValue
                iDiscountPercent = Math.Round((100 / iUnitPriceRetail) * (iUnitPriceRetail - iUnitPriceCustomer), 2)

                FromBaseToForeign(False, False)
                VATFromNetto(False)

            ' Incl.-VAT mirror of the unit discount branch, followed by conversion of the gross
            ' values and VATFromBrutto.
            Case ValueType.UnitDiscountValueIncVAT
                iUnitDiscountValueIncVAT = Math.Round(Value, RoundDigits)
                iTotalDiscountValueIncVAT = Math.Round(iUnitDiscountValueIncVAT * AbsQuantity, RoundDigits)
                iTotalPriceCustomerIncVAT = iTotalPriceRetailIncVAT - iTotalDiscountValueIncVAT
                iUnitPriceCustomerIncVAT = iUnitPriceRetailIncVAT - iUnitDiscountValueIncVAT
                iDiscountPercent = Math.Round((100 / iUnitPriceRetailIncVAT) * (iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT), 2)

                FromBaseToForeign(False, True)
                VATFromBrutto(False)

            ' Discount total entered. The unit discount is derived by dividing by quantity,
            ' keeping the previous unit discount at quantity 0, and the percent comes from the
            ' totals.
            Case ValueType.TotalDiscountValue
                iTotalDiscountValue = Math.Round(Value, RoundDigits)
                iUnitDiscountValue = If(AbsQuantity = 0, iUnitDiscountValue, Math.Round(iTotalDiscountValue / AbsQuantity, RoundDigits))
                iTotalPriceCustomer = iTotalPriceRetail - iTotalDiscountValue
                iUnitPriceCustomer = iUnitPriceRetail - iUnitDiscountValue
                iDiscountPercent = Math.Round((100 / iTotalPriceRetail) * (iTotalPriceRetail - iTotalPriceCustomer), 2)

                FromBaseToForeign(False, False)
                VATFromNetto(False)

            Case ValueType.TotalDiscountValueIncVAT
                iTotalDiscountValueIncVAT = Math.Round(Value, RoundDigits)
                iUnitDiscountValueIncVAT = If(AbsQuantity = 0, iUnitDiscountValueIncVAT, Math.Round(iTotalDiscountValueIncVAT / AbsQuantity, RoundDigits))
                iTotalPriceCustomerIncVAT = iTotalPriceRetailIncVAT - iTotalDiscountValueIncVAT
                iUnitPriceCustomerIncVAT = iUnitPriceRetailIncVAT - iUnitDiscountValueIncVAT
                iDiscountPercent = Math.Round((100 / iTotalPriceRetailIncVAT) * (iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT), 2)

                FromBaseToForeign(False, True)
                VATFromBrutto(False)


            ' The foreign-currency branches mirror the base ones, rounded to RoundDigitsForeign.
            ' They then call FromForeignToBase so the base column follows the foreign input.
            Case ValueType.UnitPriceRetailForeign
                ' Foreign input is rounded to three decimals by default, not to the base
                ' currency's digits.
                iUnitPriceRetailForeign = Math.Round(Value, RoundDigitsForeign)
                iTotalPriceRetailForeign = iUnitPriceRetailForeign * AbsQuantity

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomerForeign = Math.Round(iUnitPriceRetailForeign - ((iUnitPriceRetailForeign / 100) * iDiscountPercent), RoundDigitsForeign)
                        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomerForeign = iUnitPriceCustomerForeign
                        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                        iDiscountPercent = Math.Round((100 / iUnitPriceRetailForeign) * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)
                End Select

                iTotalPriceCustomerForeign = iUnitPriceCustomerForeign * AbsQuantity
                iTotalDiscountValueForeign = iUnitDiscountValueForeign * AbsQuantity

                ' Base net values are rebuilt from the foreign ones, and then VATFromNetto derives
                ' gross amounts in both currencies.
                FromForeignToBase(True, False)
                VATFromNetto(True)

            Case ValueType.UnitPriceRetailIncVATForeign
                iUnitPriceRetailIncVATForeign = Math.Round(Value, RoundDigitsForeign)
                iTotalPriceRetailIncVATForeign = iUnitPriceRetailIncVATForeign * AbsQuantity

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign - ((iUnitPriceRetailIncVATForeign / 100) * iDiscountPercent), RoundDigitsForeign)
                        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign
                        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                        iDiscountPercent = Math.Round((100 / iUnitPriceRetailIncVATForeign) * (iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign), 2)
                End Select

                iTotalPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign * AbsQuantity
                iTotalDiscountValueIncVATForeign = iUnitDiscountValueIncVATForeign * AbsQuantity

                FromForeignToBase(True, True)
                VATFromBrutto(True)


            Case ValueType.TotalPriceRetailForeign
                iTotalPriceRetailForeign = Math.Round(Value, RoundDigitsForeign)
                iUnitPriceRetailForeign = If(AbsQuantity = 0, iUnitPriceRetailForeign, Math.Round(iTotalPriceRetailForeign / AbsQuantity, RoundDigitsForeign))

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomerForeign = Math.Round(iUnitPriceRetailForeign - ((iUnitPriceRetailForeign / 100) * iDiscountPercent), RoundDigitsForeign)
                        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomerForeign = iUnitPriceCustomerForeign
                        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                        iDiscountPercent = Math.Round((100 / iUnitPriceRetailForeign) * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)
                End Select

                iTotalPriceCustomerForeign = iUnitPriceCustomerForeign * AbsQuantity
                iTotalDiscountValueForeign = iUnitDiscountValueForeign * AbsQuantity

                FromForeignToBase(True, False)
                VATFromNetto(True)

            Case ValueType.TotalPriceRetailIncVATForeign
                iTotalPriceRetailIncVATForeign = Math.Round(Value, RoundDigitsForeign)
                iUnitPriceRetailIncVATForeign = If(AbsQuantity = 0, iUnitPriceRetailIncVATForeign, Math.Round(iTotalPriceRetailIncVATForeign / AbsQuantity, RoundDigitsForeign))

                Select Case RetailPriceBehavior
                    Case RetailPriceBehaviors.HoldCustomerDiscount
                        iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign - ((iUnitPriceRetailIncVATForeign / 100) * iDiscountPercent), RoundDigitsForeign)
                        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                        iDiscountPercent = iDiscountPercent
                    Case RetailPriceBehaviors.HoldCustomerPrice
                        iUnitPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign
                        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                        iDiscountPercent = Math.Round((100 / iTotalPriceRetailIncVATForeign) * (iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign), 2)
                End Select

                iTotalPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign * AbsQuantity
                iTotalDiscountValueIncVATForeign = iUnitDiscountValueIncVATForeign * AbsQuantity

                FromForeignToBase(True, True)
                VATFromBrutto(True)


            ' Foreign customer price entered. Foreign retail stays fixed, and the discount value
            ' and percent are derived from it before conversion back to base currency.
            Case ValueType.UnitPriceCustomerForeign
                iUnitPriceCustomerForeign = Math.Round(Value, RoundDigitsForeign)
                iTotalPriceCustomerForeign = iUnitPriceCustomerForeign * AbsQuantity
                iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign
                iDiscountPercent = Math.Round((100 / iUnitPriceRetailForeign) * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)

                FromForeignToBase(False, False)
                VATFromNetto(False)

            Case ValueType.UnitPriceCustomerIncVATForeign
                iUnitPriceCustomerIncVATForeign = Math.Round(Value, RoundDigitsForeign)
                iTotalPriceCustomerIncVATForeign = iUnitPriceCustomerIncVATForeign * AbsQuantity
                iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign
                iDiscountPercent = Math.Round((100 / iUnitPriceRetailIncVATForeign) * (iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign), 2)

                FromForeignToBase(False, True)
                VATFromBrutto(False)


            Case ValueType.TotalPriceCustomerForeign
                iTotalPriceCustomerForeign = Math.Round(Value, RoundDigitsForeign)
                iUnitPriceCustomerForeign = If(AbsQuantity = 0, iUnitPriceCustomerForeign, Math.Round(iTotalPriceCustomerForeign / AbsQuantity, RoundDigitsForeign))
                iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign
                iDiscountPercent = Math.Round((100 / iTotalPriceRetailForeign) * (iTotalPriceRetailForeign - iTotalPriceCustomerForeign), 2)

                FromForeignToBase(False, False)
                VATFromNetto(False)

            Case ValueType.TotalPriceCustomerIncVATForeign
                iTotalPriceCustomerIncVATForeign = Math.Round(Value, RoundDigitsForeign)
                iUnitPriceCustomerIncVATForeign = If(AbsQuantity = 0, iUnitPriceCustomerIncVATForeign, Math.Round(iTotalPriceCustomerIncVATForeign / AbsQuantity, RoundDigitsForeign))
                iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign
                iDiscountPercent = Math.Round((100 / iTotalPriceRetailIncVATForeign) * (iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign), 2)

                FromForeignToBase(False, True)
                VATFromBrutto(False)


            Case ValueType.UnitDiscountValueForeign
                iUnitDiscountValueForeign = Math.Round(Value, RoundDigitsForeign)
                iTotalDiscountValueForeign = Math.Round(iUnitDiscountValueForeign * AbsQuantity, RoundDigitsForeign)
                iTotalPriceCustomerForeign = iTotalPriceRetailForeign - iTotalDiscountValueForeign
                iUnitPriceCustomerForeign = iUnitPriceRetailForeign - iUnitDiscountValueForeign
                iDiscountPercent = Math.Round((100 / iUnitPriceRetailForeign) * (iUnitPriceRetailForeign - iUnitPriceCustomerForeign), 2)

                FromForeignToBase(False, False)
                VATFromNetto(False)

            Case ValueType.UnitDiscountValueIncVATForeign
                iUnitDiscountValueIncVATForeign = Math.Round(Value, RoundDigitsForeign)
                iTotalDiscountValueIncVATForeign = Math.Round(iUnitDiscountValueIncVATForeign * AbsQuantity, RoundDigitsForeign)
                iTotalPriceCustomerIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalDiscountValueIncVATForeign
                iUnitPriceCustomerIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitDiscountValueIncVATForeign
                iDiscountPercent = Math.Round((100 / iUnitPriceRetailIncVATForeign) * (iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign), 2)


                FromForeignToBase(False, True)
                VATFromBrutto(False)


            Case ValueType.TotalDiscountValueForeign
                iTotalDiscountValueForeign = Math.Round(Value, RoundDigitsForeign)
                iUnitDiscountValueForeign = If(AbsQuantity = 0, iUnitDiscountValueForeign, Math.Round(iTotalDiscountValueForeign / AbsQuantity, RoundDigitsForeign))
                iTotalPriceCustomerForeign = iTotalPriceRetailForeign - iTotalDiscountValueForeign
                iUnitPriceCustomerForeign = iUnitPriceRetailForeign - iUnitDiscountValueForeign
                iDiscountPercent = Math.Round((100 / iTotalPriceRetailForeign) * (iTotalPriceRetailForeign - iTotalPriceCustomerForeign), 2)

                FromForeignToBase(False, False)
                VATFromNetto(False)

            Case ValueType.TotalDiscountValueIncVATForeign
                iTotalDiscountValueIncVATForeign = Math.Round(Value, RoundDigitsForeign)
                iUnitDiscountValueIncVATForeign = If(AbsQuantity = 0, iUnitDiscountValueIncVATForeign, Math.Round(iTotalDiscountValueIncVATForeign / AbsQuantity, RoundDigitsForeign))
                iTotalPriceCustomerIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalDiscountValueIncVATForeign
                iUnitPriceCustomerIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitDiscountValueIncVATForeign
                iDiscountPercent = Math.Round((100 / iTotalPriceRetailIncVATForeign) * (iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign), 2)

                FromForeignToBase(False, True)
                VATFromBrutto(False)


            ' Discount percent entered. The customer price and discount are recomputed from the
            ' retail price of the column the user last edited a price in; retail is never changed
            ' here.
            Case ValueType.DiscountPercent
                ' LastChangedValueColumn still holds the column of the previous price edit,
                ' because setting LastChangedValue to DiscountPercent does not change it.
                Select Case LastChangedValueColumn
                    Case ValueColumns.BaseCurrency, ValueColumns._other
                        ' For example, retail 200 with 12.5 % gives round(200 - 2 * 12.5, 2) = 175
                        ' and a unit discount of 25.
                        iUnitPriceCustomer = Math.Round(iUnitPriceRetail - ((iUnitPriceRetail / 100) * iDiscountPercent), RoundDigits)
                        iTotalPriceCustomer = Math.Round(iUnitPriceCustomer * AbsQuantity, RoundDigits)
                        iUnitDiscountValue = iUnitPriceRetail - iUnitPriceCustomer
                        iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer

                        FromBaseToForeign(False, False)
                        VATFromNetto(False)

                    Case ValueColumns.BaseCurrencyIncVAT
                        iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceRetailIncVAT - ((iUnitPriceRetailIncVAT / 100) * iDiscountPercent), RoundDigits)
                        iTotalPriceCustomerIncVAT = Math.Round(iUnitPriceCustomerIncVAT * AbsQuantity, RoundDigits)
                        iUnitDiscountValueIncVAT = iUnitPriceRetailIncVAT - iUnitPriceCustomerIncVAT
                        iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT

                        FromBaseToForeign(False, True)
                        VATFromBrutto(False)

                    Case ValueColumns.ForeignCurrency
                        iUnitPriceCustomerForeign = Math.Round(iUnitPriceRetailForeign - ((iUnitPriceRetailForeign / 100) * iDiscountPercent), RoundDigitsForeign)
                        iTotalPriceCustomerForeign = Math.Round(iUnitPriceCustomerForeign * AbsQuantity, RoundDigitsForeign)
                        iUnitDiscountValueForeign = iUnitPriceRetailForeign - iUnitPriceCustomerForeign
                        iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign

                        FromForeignToBase(False, False)
                        VATFromNetto(False)

                    Case ValueColumns.ForeignCurrencyIncVAT
                        iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign - ((iUnitPriceRetailIncVATForeign / 100) * iDiscountPercent), RoundDigitsForeign)
                        iTotalPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerIncVATForeign * AbsQuantity, RoundDigitsForeign)
                        iUnitDiscountValueIncVATForeign = iUnitPriceRetailIncVATForeign - iUnitPriceCustomerIncVATForeign
                        iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign

                        FromForeignToBase(False, True)
                        VATFromBrutto(False)

                End Select

            ' Quantity changed. Unit prices are kept and the retail and customer totals are
            ' recomputed in the last edited column. The other currency and the other VAT side,
            ' retail included, then follow.
            Case ValueType.Quantity
                Select Case LastChangedValueColumn
                    Case ValueColumns.BaseCurrency, ValueColumns._other
                        ' For example, a unit retail price of 19.99 at quantity 3 gives a total of
                        ' 59.97. A quantity of -3 gives the same total, and only QuantityNegative
                        ' shows the sign.
                        iTotalPriceRetail = Math.Round(iUnitPriceRetail * AbsQuantity, RoundDigits)
                        iTotalPriceCustomer = Math.Round(iUnitPriceCustomer * AbsQuantity, RoundDigits)
                        iTotalDiscountValue = iTotalPriceRetail - iTotalPriceCustomer

                        FromBaseToForeign(True, False)
                        VATFromNetto(True)

                    Case ValueColumns.BaseCurrencyIncVAT
                        iTotalPriceRetailIncVAT = Math.Round(iUnitPriceRetailIncVAT * AbsQuantity, RoundDigits)
                        iTotalPriceCustomerIncVAT = Math.Round(iUnitPriceCustomerIncVAT * AbsQuantity, RoundDigits)
                        iTotalDiscountValueIncVAT = iTotalPriceRetailIncVAT - iTotalPriceCustomerIncVAT

                        FromBaseToForeign(True, True)
                        VATFromBrutto(True)

                    Case ValueColumns.ForeignCurrency
                        iTotalPriceRetailForeign = Math.Round(iUnitPriceRetailForeign * AbsQuantity, RoundDigitsForeign)
                        iTotalPriceCustomerForeign = Math.Round(iUnitPriceCustomerForeign * AbsQuantity, RoundDigitsForeign)
                        iTotalDiscountValueForeign = iTotalPriceRetailForeign - iTotalPriceCustomerForeign

                        FromForeignToBase(True, False)
                        VATFromNetto(True)

                    Case ValueColumns.ForeignCurrencyIncVAT
                        iTotalPriceRetailIncVATForeign = Math.Round(iUnitPriceRetailIncVATForeign * AbsQuantity, RoundDigitsForeign)
                        iTotalPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerIncVATForeign * AbsQuantity, RoundDigitsForeign)
                        iTotalDiscountValueIncVATForeign = iTotalPriceRetailIncVATForeign - iTotalPriceCustomerIncVATForeign

                        FromForeignToBase(True, True)
                        VATFromBrutto(True)

                End Select


            ' Exchange rate changed. The behavior picks which currency keeps its net amounts. Only
            ' net values are converted, and gross values are then derived from them by
            ' VATFromNetto.
            Case ValueType.ExRate
                Select Case iExRateBehavior
                    ' Base amounts stay fixed. For example, base 100 with the rate going from 25
                    ' to 20 moves the foreign amount from 4 to 5.
                    Case ExRateBehaviors.HoldBaseCurrency
                        FromBaseToForeign(True, False)
                        VATFromNetto(True)
                    ' Foreign amounts stay fixed, so base amounts change in proportion to the new
                    ' rate.
                    Case ExRateBehaviors.HoldForeignCurrency
                        FromForeignToBase(True, False)
                        VATFromNetto(True)
                End Select

            ' VAT rate changed. Either the net or the gross side is kept and the other is
            ' re-derived in both currencies.
            Case ValueType.VatRate
                Select Case iVatRateBehavior
                    ' For example, with the rate going from 21 to 15, holding net 100 gives gross
                    ' 115. Holding gross 121 instead gives a net of 121 / 1.15 = 105.22.
                    Case VatRateBehaviors.HoldPricesExclVAT
                        VATFromNetto(True)
                    Case VatRateBehaviors.HoldPricesIncVAT
                        VATFromBrutto(True)
                End Select

        End Select


        ' Runs after every branch, so the VAT differences always match the final net and gross
        ' amounts.
        CalculateVAT()

    End Sub


    ''' <summary>
    ''' Copies base-currency values into the foreign column using ExRate. IncVAT chooses whether the
    ''' net or the gross set is converted, and IncludeRetailPrice adds the retail unit and total to
    ''' the customer and discount values.
    ''' </summary>
    Private Sub FromBaseToForeign(IncludeRetailPrice As Boolean, IncVAT As Boolean)
        If Not IncVAT Then


            ' Default divide path. For example, at a rate of 25, base 100 becomes 4 and base 10
            ' becomes 0.4, each rounded to RoundDigitsForeign.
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
                ' With ExRateDivide set, the rate multiplies instead. For example, a rate of 0.04
                ' turns base 100 into 4.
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


    ''' <summary>
    ''' Reverse of FromBaseToForeign. It rebuilds base values from the foreign column with the
    ''' opposite operation, so one rate serves both directions, and rounds to RoundDigits.
    ''' </summary>
    Private Sub FromForeignToBase(IncludeRetailPrice As Boolean, IncVAT As Boolean)
        If Not IncVAT Then
            If Not ExRateDivide Then

                If IncludeRetailPrice Then
                    ' For example, at a rate of 25, foreign 4.1 becomes base 102.5.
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

    ''' <summary>
    ''' Derives incl.-VAT values from net ones in both currencies by multiplying with 1 + rate /
    ''' 100. Each currency is rounded with its own digit count.
    ''' </summary>
    Protected Sub VATFromNetto(IncludeRetailPrice As Boolean)

        ' For example, at 21 % a net 100 becomes 121, and a net 33.33 becomes 40.3293, rounded to
        ' 40.33.
        Dim VATFactor As Double = 1 + (iVATRate / 100)

        If IncludeRetailPrice Then
            iTotalPriceRetailIncVAT = Math.Round(iTotalPriceRetail * VATFactor, RoundDigits)
            iUnitPriceRetailIncVAT = Math.Round(iUnitPriceRetail * VATFactor, RoundDigits)
        End If

        iUnitDiscountValueIncVAT = Math.Round(iUnitDiscountValue * VATFactor, RoundDigits)
        iTotalDiscountValueIncVAT = Math.Round(iTotalDiscountValue * VATFactor, RoundDigits)

        iUnitPriceCustomerIncVAT = Math.Round(iUnitPriceCustomer * VATFactor, RoundDigits)
        iTotalPriceCustomerIncVAT = Math.Round(iTotalPriceCustomer * VATFactor, RoundDigits)

        ' Foreign gross values come from foreign net values, not from converting base gross
        ' values. The two columns are each rounded independently.
        If IncludeRetailPrice Then
            iTotalPriceRetailIncVATForeign = Math.Round(iTotalPriceRetailForeign * VATFactor, RoundDigitsForeign)
            iUnitPriceRetailIncVATForeign = Math.Round(iUnitPriceRetailForeign * VATFactor, RoundDigitsForeign)
        End If

        iUnitDiscountValueIncVATForeign = Math.Round(iUnitDiscountValueForeign * VATFactor, RoundDigitsForeign)
        iTotalDiscountValueIncVATForeign = Math.Round(iTotalDiscountValueForeign * VATFactor, RoundDigitsForeign)

        iUnitPriceCustomerIncVATForeign = Math.Round(iUnitPriceCustomerForeign * VATFactor, RoundDigitsForeign)
        iTotalPriceCustomerIncVATForeign = Math.Round(iTotalPriceCustomerForeign * VATFactor, RoundDigitsForeign)

    End Sub

    ''' <summary>
    ''' Reverse of VATFromNetto. It divides incl.-VAT values by 1 + rate / 100 to obtain net values
    ''' in both currencies.
    ''' </summary>
    Private Sub VATFromBrutto(IncludeRetailPrice As Boolean)
        Dim VATFactor As Double = 1 + (iVATRate / 100)

        If IncludeRetailPrice Then
            ' For example, at 21 % a gross 121 gives 100, and a gross 100 gives 82.6446, rounded
            ' to 82.64.
            iTotalPriceRetail = Math.Round(iTotalPriceRetailIncVAT / VATFactor, RoundDigits)
            iUnitPriceRetail = Math.Round(iUnitPriceRetailIncVAT / VATFactor, RoundDigits)
        End If

        iUnitDiscountValue = Math.Round(iUnitDiscountValueIncVAT / VATFactor, RoundDigits)
        iTotalDiscountValue = Math.Round(iTotalDiscountValueIncVAT / VATFactor, RoundDigits)

        iUnitPriceCustomer = Math.Round(iUnitPriceCustomerIncVAT / VATFactor, RoundDigits)
        iTotalPriceCustomer = Math.Round(iTotalPriceCustomerIncVAT / VATFactor, RoundDigits)

        If IncludeRetailPrice Then
            iTotalPriceRetailForeign = Math.Round(iTotalPriceRetailIncVATForeign / VATFactor, RoundDigitsForeign)
            iUnitPriceRetailForeign = Math.Round(iUnitPriceRetailIncVATForeign / VATFactor, RoundDigitsForeign)
        End If

        iUnitDiscountValueForeign = Math.Round(iUnitDiscountValueIncVATForeign / VATFactor, RoundDigitsForeign)
        iTotalDiscountValueForeign = Math.Round(iTotalDiscountValueIncVATForeign / VATFactor, RoundDigitsForeign)

        iUnitPriceCustomerForeign = Math.Round(iUnitPriceCustomerIncVATForeign / VATFactor, RoundDigitsForeign)
        iTotalPriceCustomerForeign = Math.Round(iTotalPriceCustomerIncVATForeign / VATFactor, RoundDigitsForeign)

    End Sub

    ''' <summary>
    ''' Stores the VAT amounts as gross minus net for every value in both currencies. The results
    ''' are not rounded again, but they are differences of already rounded values.
    ''' </summary>
    Protected Sub CalculateVAT()
        ' For example, a net of 82.64 and a gross of 100 give 17.36.
        iVATUnitPriceRetail = iUnitPriceRetailIncVAT - iUnitPriceRetail
        iVATUnitPriceCustomer = iUnitPriceCustomerIncVAT - iUnitPriceCustomer
        iVATUnitDiscountValue = iUnitDiscountValueIncVAT - iUnitDiscountValue
        iVATTotalPriceRetail = iTotalPriceRetailIncVAT - iTotalPriceRetail
        iVATTotalPriceCustomer = iTotalPriceCustomerIncVAT - iTotalPriceCustomer
        iVATTotalDiscountValue = iTotalDiscountValueIncVAT - iTotalDiscountValue

        iVATUnitPriceRetailForeign = iUnitPriceRetailIncVATForeign - iUnitPriceRetailForeign
        iVATUnitPriceCustomerForeign = iUnitPriceCustomerIncVATForeign - iUnitPriceCustomerForeign
        iVATUnitDiscountValueForeign = iUnitDiscountValueIncVATForeign - iUnitDiscountValueForeign
        iVATTotalPriceRetailForeign = iTotalPriceRetailIncVATForeign - iTotalPriceRetailForeign
        iVATTotalPriceCustomerForeign = iTotalPriceCustomerIncVATForeign - iTotalPriceCustomerForeign
        iVATTotalDiscountValueForeign = iTotalDiscountValueIncVATForeign - iTotalDiscountValueForeign
    End Sub

    ''' <summary>
    ''' Country hook called by Calculate for the Czech model. As shown, it performs no work and
    ''' leaves Overriden False.
    ''' </summary>
    Private Sub CalculateCZECH(Value As Double, Type As ValueType, ByRef Overriden As Boolean)

    End Sub

    ''' <summary>
    ''' Slovak country hook. It leaves Overriden False, so the general calculation still follows.
    ''' </summary>
    Private Sub CalculateSLOVAKIA(Value As Double, Type As ValueType, ByRef Overriden As Boolean)

    End Sub

    ''' <summary>
    ''' Polish country hook. It leaves Overriden False, so the general calculation still follows.
    ''' </summary>
    Private Sub CalculatePOLAND(Value As Double, Type As ValueType, ByRef Overriden As Boolean)

    End Sub

    Protected iUnitPriceRetail As Double = 0
    ''' <summary>
    ''' Chooses what stays fixed when a retail price is entered. The Description texts come from
    ''' System.ComponentModel and can be shown to users.
    ''' </summary>
    Public Enum RetailPriceBehaviors
        <Description("Keep customer price")> HoldCustomerPrice
        <Description("Keep customer discount")> HoldCustomerDiscount
    End Enum

    ''' <summary>
    ''' Writing here stores the raw value and starts a full recalculation. The stored value is
    ''' replaced by its rounded form inside CalculateGENERAL.
    ''' </summary>
    Public Property UnitPriceRetail() As Double
        Get
            Return iUnitPriceRetail
        End Get
        Set(value As Double)
            ' This guard appears in every value setter. While a notification runs, a written value
            ' is dropped entirely, not just its recalculation.
            If SuspendReceiveData Then Exit Property
            iUnitPriceRetail = value
            Calculate(value, ValueType.UnitPriceRetail)
        End Set
    End Property

    Protected iUnitPriceRetailIncVAT As Double = 0
    Public Property UnitPriceRetailIncVAT() As Double
        Get
            Return iUnitPriceRetailIncVAT
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceRetailIncVAT = value
            Calculate(value, ValueType.UnitPriceRetailIncVAT)
        End Set
    End Property

    Protected iUnitPriceCustomer As Double = 0
    Public Property UnitPriceCustomer() As Double
        Get
            Return iUnitPriceCustomer
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceCustomer = value
            Calculate(value, ValueType.UnitPriceCustomer)
        End Set
    End Property

    Protected iUnitPriceCustomerIncVAT As Double = 0
    Public Property UnitPriceCustomerIncVAT() As Double
        Get
            Return iUnitPriceCustomerIncVAT
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceCustomerIncVAT = value
            Calculate(value, ValueType.UnitPriceCustomerIncVAT)
        End Set
    End Property

    Protected iUnitDiscountValue As Double = 0
    Public Property UnitDiscountValue() As Double
        Get
            Return iUnitDiscountValue
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitDiscountValue = value
            Calculate(value, ValueType.UnitDiscountValue)
        End Set
    End Property

    Protected iUnitDiscountValueIncVAT As Double = 0
    Public Property UnitDiscountValueIncVAT() As Double
        Get
            Return iUnitDiscountValueIncVAT
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitDiscountValueIncVAT = value
            Calculate(value, ValueType.UnitDiscountValueIncVAT)
        End Set
    End Property

    Protected iTotalPriceRetail As Double = 0
    Public Property TotalPriceRetail() As Double
        Get
            Return iTotalPriceRetail
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceRetail = value
            Calculate(value, ValueType.TotalPriceRetail)
        End Set
    End Property

    Protected iTotalPriceRetailIncVAT As Double = 0
    Public Property TotalPriceRetailIncVAT() As Double
        Get
            Return iTotalPriceRetailIncVAT
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceRetailIncVAT = value
            Calculate(value, ValueType.TotalPriceRetailIncVAT)
        End Set
    End Property

    Protected iTotalPriceCustomer As Double = 0
    Public Property TotalPriceCustomer() As Double
        Get
            Return iTotalPriceCustomer
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceCustomer = value
            Calculate(value, ValueType.TotalPriceCustomer)
        End Set
    End Property

    Protected iTotalPriceCustomerIncVAT As Double = 0
    Public Property TotalPriceCustomerIncVAT() As Double
        Get
            Return iTotalPriceCustomerIncVAT
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceCustomerIncVAT = value
            Calculate(value, ValueType.TotalPriceCustomerIncVAT)
        End Set
    End Property

    Protected iTotalDiscountValue As Double = 0
    Public Property TotalDiscountValue() As Double
        Get
            Return iTotalDiscountValue
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalDiscountValue = value
            Calculate(value, ValueType.TotalDiscountValue)
        End Set
    End Property

    Protected iTotalDiscountValueIncVAT As Double = 0
    Public Property TotalDiscountValueIncVAT() As Double
        Get
            Return iTotalDiscountValueIncVAT
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalDiscountValueIncVAT = value
            Calculate(value, ValueType.TotalDiscountValueIncVAT)
        End Set
    End Property

    Protected iDiscountPercent As Double = 0
    ''' <summary>
    ''' Writing a new percent recalculates from the last edited price column. Other branches also
    ''' assign iDiscountPercent directly without triggering another calculation.
    ''' </summary>
    Public Property DiscountPercent() As Double
        Get
            Return iDiscountPercent
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iDiscountPercent = value
            Calculate(value, ValueType.DiscountPercent)
        End Set
    End Property

    ''' <summary>
    ''' Signed quantity. The sign is kept here and in QuantityNegative, while all totals use its
    ''' absolute value.
    ''' </summary>
    Protected iQuantity As Double = 0
    Public Property Quantity() As Double
        Get
            Return iQuantity
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            ' The sign is recorded before iQuantity changes, so QuantityNegative is already
            ' current when Calculate raises ValuesChanged.
            If value < 0 Then
                iQuantityNegative = True
            Else
                iQuantityNegative = False
            End If
            iQuantity = value
            Calculate(value, ValueType.Quantity)
        End Set
    End Property

    ''' <summary>
    ''' True whenever the last quantity written through the setter was below zero. A quantity of
    ''' zero counts as not negative.
    ''' </summary>
    Protected iQuantityNegative As Boolean = False
    Public ReadOnly Property QuantityNegative() As Boolean
        Get
            Return iQuantityNegative
        End Get
    End Property

    ''' <summary>
    ''' Foreign-currency counterparts of the base properties. Setting one recalculates base values
    ''' through FromForeignToBase.
    ''' </summary>
    Protected iUnitPriceRetailForeign As Double = 0
    Public Property UnitPriceRetailForeign() As Double
        Get
            Return iUnitPriceRetailForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceRetailForeign = value
            Calculate(value, ValueType.UnitPriceRetailForeign)
        End Set
    End Property

    Protected iUnitPriceRetailIncVATForeign As Double = 0
    Public Property UnitPriceRetailIncVATForeign() As Double
        Get
            Return iUnitPriceRetailIncVATForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceRetailIncVATForeign = value
            Calculate(value, ValueType.UnitPriceRetailIncVATForeign)
        End Set
    End Property

    Protected iUnitPriceCustomerForeign As Double = 0
    Public Property UnitPriceCustomerForeign() As Double
        Get
            Return iUnitPriceCustomerForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceCustomerForeign = value
            Calculate(value, ValueType.UnitPriceCustomerForeign)
        End Set
    End Property

    Protected iUnitPriceCustomerIncVATForeign As Double = 0
    Public Property UnitPriceCustomerIncVATForeign() As Double
        Get
            Return iUnitPriceCustomerIncVATForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPriceCustomerIncVATForeign = value
            Calculate(value, ValueType.UnitPriceCustomerIncVATForeign)
        End Set
    End Property

    Protected iUnitDiscountValueForeign As Double = 0
    Public Property UnitDiscountValueForeign() As Double
        Get
            Return iUnitDiscountValueForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitDiscountValueForeign = value
            Calculate(value, ValueType.UnitDiscountValueForeign)
        End Set
    End Property

    Protected iUnitDiscountValueIncVATForeign As Double = 0
    Public Property UnitDiscountValueIncVATForeign() As Double
        Get
            Return iUnitDiscountValueIncVATForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitDiscountValueIncVATForeign = value
            Calculate(value, ValueType.UnitDiscountValueIncVATForeign)
        End Set
    End Property

    Protected iTotalPriceRetailForeign As Double = 0
    Public Property TotalPriceRetailForeign() As Double
        Get
            Return iTotalPriceRetailForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceRetailForeign = value
            Calculate(value, ValueType.TotalPriceRetailForeign)
        End Set
    End Property

    Protected iTotalPriceRetailIncVATForeign As Double = 0
    Public Property TotalPriceRetailIncVATForeign() As Double
        Get
            Return iTotalPriceRetailIncVATForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceRetailIncVATForeign = value
            Calculate(value, ValueType.TotalPriceRetailIncVATForeign)
        End Set
    End Property

    Protected iTotalPriceCustomerForeign As Double = 0
    Public Property TotalPriceCustomerForeign() As Double
        Get
            Return iTotalPriceCustomerForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceCustomerForeign = value
            Calculate(value, ValueType.TotalPriceCustomerForeign)
        End Set
    End Property

    Protected iTotalPriceCustomerIncVATForeign As Double = 0
    Public Property TotalPriceCustomerIncVATForeign() As Double
        Get
            Return iTotalPriceCustomerIncVATForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalPriceCustomerIncVATForeign = value
            Calculate(value, ValueType.TotalPriceCustomerIncVATForeign)
        End Set
    End Property

    Protected iTotalDiscountValueForeign As Double = 0
    Public Property TotalDiscountValueForeign() As Double
        Get
            Return iTotalDiscountValueForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalDiscountValueForeign = value
            Calculate(value, ValueType.TotalDiscountValueForeign)
        End Set
    End Property

    Protected iTotalDiscountValueIncVATForeign As Double = 0
    Public Property TotalDiscountValueIncVATForeign() As Double
        Get
            Return iTotalDiscountValueIncVATForeign
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iTotalDiscountValueIncVATForeign = value
            Calculate(value, ValueType.TotalDiscountValueIncVATForeign)
        End Set
    End Property

    ''' <summary>
    ''' VAT amount fields are filled only by CalculateVAT and cleared by ResetPrices; there are no
    ''' public setters.
    ''' </summary>
    Protected iVATUnitPriceRetail As Double = 0
    Public ReadOnly Property VATUnitPriceRetail() As Double
        Get
            Return iVATUnitPriceRetail
        End Get
    End Property

    Protected iVATUnitPriceCustomer As Double = 0
    ''' <summary>
    ''' Declared As Object, so the Double is returned boxed, and callers must convert it back before
    ''' doing arithmetic. The same applies to the VAT properties that follow.
    ''' </summary>
    Public ReadOnly Property VATUnitPriceCustomer() As Object
        Get
            Return iVATUnitPriceCustomer

        End Get
    End Property

    Protected iVATUnitDiscountValue As Double = 0
    Public ReadOnly Property VATUnitDiscountValue() As Object
        Get
            Return iVATUnitDiscountValue
        End Get
    End Property

    Protected iVATTotalPriceRetail As Double = 0
    Public ReadOnly Property VATTotalPriceRetail() As Object
        Get
            Return iVATTotalPriceRetail
        End Get
    End Property


    Protected iVATTotalPriceCustomer As Double = 0
    Public ReadOnly Property VATTotalPriceCustomer() As Object
        Get
            Return iVATTotalPriceCustomer
        End Get
    End Property

    Protected iVATTotalDiscountValue As Double = 0
    Public ReadOnly Property VATTotalDiscountValue() As Object
        Get
            Return iVATTotalDiscountValue
        End Get
    End Property

    Protected iVATUnitPriceRetailForeign As Double = 0
    Public ReadOnly Property VATUnitPriceRetailForeign() As Object
        Get
            Return iVATUnitPriceRetailForeign
        End Get
    End Property

    Protected iVATUnitPriceCustomerForeign As Double = 0
    Public ReadOnly Property VATUnitPriceCustomerForeign() As Object
        Get
            Return iVATUnitPriceCustomerForeign
        End Get
    End Property


    Protected iVATUnitDiscountValueForeign As Double = 0
    Public ReadOnly Property VATUnitDiscountValueForeign() As Object
        Get
            Return iVATUnitDiscountValueForeign
        End Get
    End Property


    Protected iVATTotalPriceRetailForeign As Double = 0
    Public ReadOnly Property VATTotalPriceRetailForeign() As Object
        Get
            Return iVATTotalPriceRetailForeign
        End Get
    End Property


    Protected iVATTotalPriceCustomerForeign As Double = 0
    Public ReadOnly Property VATTotalPriceCustomerForeign() As Object
        Get
            Return iVATTotalPriceCustomerForeign
        End Get
    End Property

    Protected iVATTotalDiscountValueForeign As Double = 0
    Public ReadOnly Property VATTotalDiscountValueForeign() As Object
        Get
            Return iVATTotalDiscountValueForeign
        End Get
    End Property

    ''' <summary>
    ''' Purchase price is stored only. It takes part in no calculation and raises no event.
    ''' </summary>
    Protected iUnitPurchasePrice As Double = 0
    Public Property UnitPurchasePrice() As Double
        Get
            Return iUnitPurchasePrice
        End Get
        Set(value As Double)
            If SuspendReceiveData Then Exit Property
            iUnitPurchasePrice = value
        End Set
    End Property

    ''' <summary>
    ''' Identifies the value that triggered a calculation. There is one member for each of the 24
    ''' price fields, plus the percent, quantity, VAT rate and exchange rate.
    ''' </summary>
    Public Enum ValueType As Integer
        ''' <summary>
        ''' Initial state before any value has changed. It matches no Case in CalculateGENERAL and
        ''' no column mapping.
        ''' </summary>
        _na
        UnitPriceRetail
        UnitPriceRetailIncVAT
        UnitPriceCustomer
        UnitPriceCustomerIncVAT
        UnitDiscountValue
        UnitDiscountValueIncVAT
        TotalPriceRetail
        TotalPriceRetailIncVAT
        TotalPriceCustomer
        TotalPriceCustomerIncVAT
        TotalDiscountValue
        TotalDiscountValueIncVAT
        UnitPriceRetailForeign
        UnitPriceRetailIncVATForeign
        UnitPriceCustomerForeign
        UnitPriceCustomerIncVATForeign
        UnitDiscountValueForeign
        UnitDiscountValueIncVATForeign
        TotalPriceRetailForeign
        TotalPriceRetailIncVATForeign
        TotalPriceCustomerForeign
        TotalPriceCustomerIncVATForeign
        TotalDiscountValueForeign
        TotalDiscountValueIncVATForeign
        DiscountPercent
        Quantity
        VatRate
        ExRate
    End Enum

    ''' <summary>
    ''' Tells the VatRate branch whether net amounts or incl.-VAT amounts survive a VAT rate change.
    ''' </summary>
    Public Enum VatRateBehaviors
        <Description("Keep price excl. VAT")> HoldPricesExclVAT
        <Description("Keep price incl. VAT")> HoldPricesIncVAT
    End Enum

    ''' <summary>
    ''' Tells the ExRate branch which currency keeps its amounts when the rate changes.
    ''' </summary>
    Public Enum ExRateBehaviors
        <Description("Keep foreign currency")> HoldForeignCurrency
        <Description("Keep system currency")> HoldBaseCurrency
    End Enum

    ''' <summary>
    ''' The four column groups that a price edit can belong to. LastChangedValue sets it, and the
    ''' Quantity and DiscountPercent branches read it.
    ''' </summary>
    Public Enum ValueColumns
        ''' <summary>
        ''' Default before any price edit. It is handled like BaseCurrency.
        ''' </summary>
        _other
        BaseCurrency
        BaseCurrencyIncVAT
        ForeignCurrency
        ForeignCurrencyIncVAT
    End Enum

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call does anything beyond setting the flag. There are no managed or
        ' unmanaged resources to release in this class.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

    ''' <summary>
    ''' Public entry point of IDisposable. It calls the overridable Dispose with True, so derived
    ''' classes can add their own cleanup.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
End Class
End Namespace
