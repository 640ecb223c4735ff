Imports System.ComponentModel
Imports Ixleza.ElvaLia.Documents

Namespace Config.Global.Documents

    Public Class Output
        Inherits Configuration(Of Output)

        ''' <summary>
        ''' Takes no arguments and does nothing itself; the initializers of the two string
        ''' auto-properties still run as part of construction.
        ''' </summary>
        Public Sub New()
        End Sub


#Region "Účetnictví"

        ''' <summary>
        ''' ExpandableClassConverter lets the grid show the nested VAT settings as a child node. It
        ''' is the only property in the "Účetnictví" category.
        ''' </summary>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Nastavení DPH")>
        <Category("Účetnictví")>
        <Description("")>
        Public ReadOnly Property VAT As Global.Ixleza.ERP.Config.Global.Accounting.VAT
            Get
                ' Inherit(Me) is called on every read and there is no setter, so the grid can only
                ' expand the returned VAT settings, not replace them.
                Return Configuration(Of Global.Ixleza.ERP.Config.Global.Accounting.VAT).Inherit(Me)
            End Get
        End Property

#End Region

#Region "Realizace objednávek"
        ''' <summary>
        ''' The grid groups by the Category attribute, not by #Region, because regions exist only in
        ''' the editor. That is why this property shares "Realizace objednávek" with properties
        ''' declared much later in the file.
        ''' </summary>
        <DisplayName("Minimální marže")>
        <Description("Minimální marže mezi prodejní a skladovu cenou pro zobrazení varování v dokladu")>
        <Category("Realizace objednávek")>
        Public Property MarginVerifyPercent As Double
            Get
                ' The fallback 5 is a percentage: a selling price of 104 against a stock price of
                ' 100 lies below it.
                Return GetValueDouble(SettingsCodes.MarginVerifyPercent, 5)
            End Get
            Set(value As Double)
                ' Writes under the same key the getter reads, so a value set here replaces the
                ' fallback 5 on the next read. No range check happens in this class, so 0 or a
                ' negative percentage is stored as given.
                SetValueDouble(SettingsCodes.MarginVerifyPercent, value)
            End Set
        End Property
#End Region


#Region "Úhrady"

        ''' <summary>
        ''' Same expandable pattern as VAT. The cash register settings, which the description says
        ''' include cash limits and cash voucher kinds, appear as a child node under "Úhrady".
        ''' </summary>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Nastavení pokladny")>
        <Category("Úhrady")>
        <Description("Nastavení pokladny (hotovostní limity, druhy pokladního dokladu apd.)")>
        Public ReadOnly Property CashRegister As Global.Ixleza.ERP.Config.Global.CashRegister.CashRegister
            Get
                ' As with VAT: Inherit(Me) runs on every read and there is no setter, so the cash
                ' register settings can be expanded but not replaced.
                Return Configuration(Of Global.Ixleza.ERP.Config.Global.CashRegister.CashRegister).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Every Boolean property in this class falls back to False, so a key with no stored value
        ''' always reads as the feature being off.
        ''' </summary>
        <DisplayName("Variabilní symbol na paragonech")>
        <Description("Uvádět variabilní symbol i na paragonech")>
        <Category("Úhrady")>
        Public Property VariableSymbolOnReceipts As Boolean
            Get
                ' This key, like the others from 60090900049 up, is above Int32.MaxValue
                ' (2,147,483,647), so SettingsCodes and the key parameter are Long; narrowing
                ' such a key to Integer would overflow.
                Return GetValueBoolean(SettingsCodes.VariableSymbolOnReceipts, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.VariableSymbolOnReceipts, value)
            End Set
        End Property

        ''' <summary>
        ''' Only the on/off flag is stored here. The customer-card variable symbol and the checksum
        ''' mentioned in the description are not read or computed in this class.
        ''' </summary>
        <DisplayName("Jednotný variabilní symbol")>
        <Description("Tisknout na vydaných dokladech jednotný variabilní symbol z karty zákazníka (obsahuje kontrolní součet pro validati správnosti)")>
        <Category("Úhrady")>
        Public Property VariableSymbolSingleMode As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.VariableSymbolSingleMode, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.VariableSymbolSingleMode, value)
            End Set
        End Property

        ''' <summary>
        ''' Together with VariableSymbolOnReceipts and BaseMaturitySI, this flag is one of the
        ''' receipt-specific payment settings, each stored under its own key.
        ''' </summary>
        <DisplayName("Zakázat částečnou úhradu paragonů")>
        <Description("Zakázat částečnou úhradu paragonů")>
        <Category("Úhrady")>
        Public Property DissallowPartialPaymentSimpleInvoice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.DissallowPartialPaymentSimpleInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.DissallowPartialPaymentSimpleInvoice, value)
            End Set
        End Property
#End Region

#Region "Platby kartou"

        ''' <summary>
        ''' ReadOnly(False) equals ReadOnlyAttribute's default, so the grid treats these card-fee
        ''' properties as editable just as it would without the attribute.
        ''' </summary>
        <DisplayName("Poplatek - Automaticky účtovat")>
        <Description("Automaticky účtovat poplatek za platbu kartou")>
        <Category("Platby kartou")>
        <[ReadOnly](False)>
        Public Property AddCreditCardFee As Boolean
            Get
                ' Switching this on does not check that CreditCardFeeAmount is non-zero or that
                ' CreditCardAssignedService names a card. The three values live under separate
                ' keys and are read independently.
                Return GetValueBoolean(SettingsCodes.AddCreditCardFee, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.AddCreditCardFee, value)
            End Set
        End Property

        ''' <summary>
        ''' A percentage, not a fraction: 2.5 on a total of 1,000 including VAT gives a fee of 25.
        ''' </summary>
        <DisplayName("Poplatek - hodnota v (%)")>
        <Description("Procento z fakturované částky včetně DPH, které se přidá jako poplatek za platbu kartou")>
        <Category("Platby kartou")>
        <[ReadOnly](False)>
        Public Property CreditCardFeeAmount As Double
            Get
                ' With the fallback 0.0, the fee stays zero until a rate is entered, even when
                ' AddCreditCardFee is on.
                Return GetValueDouble(SettingsCodes.CreditCardFeeAmount, 0.0)
            End Get
            Set(value As Double)
                SetValueDouble(SettingsCodes.CreditCardFeeAmount, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says 0 means no limit, and a document total including VAT above the
        ''' limit gets no fee. With a limit of 5,000, a document of 6,000 gets no fee and one of
        ''' 4,000 does.
        ''' </summary>
        <DisplayName("Poplatek - limit pro poplatek")>
        <Description("Limitní částka dokladu včetně DPH od které se neúčtuje poplatek za platbu kartou (0 = Limit není omezen, Větčší než limit = poplatek deaktivován)")>
        <Category("Platby kartou")>
        <[ReadOnly](False)>
        Public Property CreditCardFeeLimit As Integer
            Get
                ' Stored as Integer, so the limit can only be a whole amount. The fallback 0 is
                ' the value the description calls "no limit".
                Return GetValueInteger(SettingsCodes.CreditCardFeeLimit, 0)
            End Get
            Set(value As Integer)
                ' Any Integer is stored, including negatives; this class does not give negative
                ' limits a meaning.
                SetValueInteger(SettingsCodes.CreditCardFeeLimit, value)
            End Set
        End Property

        ''' <summary>
        ''' The grid edits this through a service selector, but the value stored under the key is
        ''' the selected item's Integer identifier.
        ''' </summary>
        <DisplayName("Poplatek - přiřazená karta")>
        <Description("Volba nezbožové karty, která bude použita pro účtování poplatku v dokladu")>
        <Category("Platby kartou")>
        <CustomEditor(CustomEditors.ServiceSelectorEditor)>
        <CustomConverter(CustomConverters.ServiceSelectorConverter)>
        Public Property CreditCardAssignedService As Integer
            Get
                ' The fallback is -1, not 0, so code reading this must treat -1 as "no card
                ' chosen" before looking a card up.
                Return GetValueInteger(SettingsCodes.CreditCardAssignedService, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.CreditCardAssignedService, value)
            End Set
        End Property

        ''' <summary>
        ''' A plain stored flag; the description says it switches on a report used for accounting
        ''' card payments.
        ''' </summary>
        <DisplayName("Účetní report")>
        <Description("Use report for accounting for card payments")>
        <Category("Platby kartou")>
        <[ReadOnly](False)>
        Public Property AccountingReportCardPayment As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.AccountingReportCardPayment, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.AccountingReportCardPayment, value)
            End Set
        End Property

        ''' <summary>
        ''' Stored under its own key, separate from AddCreditCardFee. Nothing in this class requires
        ''' that flag to be on before this one can be True.
        ''' </summary>
        <DisplayName("Poplatek pro vydané faktury")>
        <Description("Poplatek bude automaticky doplněn i pro vydané faktury")>
        <Category("Platby kartou")>
        <[ReadOnly](False)>
        Public Property CardPaymentForInvoices As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.CardPaymentForInvoices, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.CardPaymentForInvoices, value)
            End Set
        End Property
#End Region

#Region "Penalizační faktury"
        ''' <summary>
        ''' Daily rate in percent: 0.05 means 0.05 % of the amount per overdue day, i.e. 5 a day on
        ''' 10,000.
        ''' </summary>
        <DisplayName("Úrok z prodlení")>
        <Description("Denní úrok z prodlení pro vystavení penalizační faktury (%)")>
        <Category("Penalizační faktury")>
        Public Property PenaltyInvoicePercent As Double
            Get
                ' 0.0F is a Single literal widened to Double. That is exact for zero, but a
                ' non-zero Single fallback would carry float error (0.1F widens to
                ' 0.100000001490116).
                Return GetValueDouble(SettingsCodes.PenaltyInvoicePercent, 0.0F)
            End Get
            Set(value As Double)
                ' The Double is stored as given. With 0.05 on an amount of 10,000 the daily
                ' penalty is 5, so 30 overdue days give 150.
                SetValueDouble(SettingsCodes.PenaltyInvoicePercent, value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The description says the customer's current debts are saved into the issued document
        ''' when it is issued, so a later print shows the state at issue time.
        ''' </summary>
        <DisplayName("Uložit pohledávky")>
        <Category("Ostatní")>
        <Description("Uložit aktuální stav pohledávek do vydaného dokladu při vystavení (používá se při tisku)")>
        Public Property SaveDebtsToInvoice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.SaveDebtsToInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.SaveDebtsToInvoice, value)
            End Set
        End Property

        ''' <summary>
        ''' Same snapshot idea as SaveDebtsToInvoice, applied to bonus points and kept under its own
        ''' key.
        ''' </summary>
        <DisplayName("Uložit bonusové body")>
        <Category("Ostatní")>
        <Description("Uložit aktuální stav bonusových bodů do vydaného dokladu při vystavení (používá se při tisku)")>
        Public Property SaveBonusPointsToInvoice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.SaveBonusPointsToInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.SaveBonusPointsToInvoice, value)
            End Set
        End Property


        ''' <summary>
        ''' Declared among the "Ostatní" properties, but its Category places it with
        ''' MarginVerifyPercent. The description says the customer's current selling price then
        ''' replaces the order's price in the issued document.
        ''' </summary>
        <DisplayName("Aktualizovat prodejní cenu")>
        <Description("Aktualizovat prodejní cenu zákazníka při realizaci objednávky (přepsat cenu který byla uvedená v objednávce zákazníka) do vystaveného dokumentu (faktura, dodací list atd.)")>
        <Category("Realizace objednávek")>
        Public Property UpdateCustomerPriceOnDelivery As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.UpdateCustomerPriceOnDelivery, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.UpdateCustomerPriceOnDelivery, value)
            End Set
        End Property

        ''' <summary>
        ''' Only the flag is stored here. The permission number 491 named in the description is not
        ''' referenced anywhere in this class.
        ''' </summary>
        <DisplayName("Vyžadovat oprávnění pro změnu ceny")>
        <Description("Pro změnu ceny ve vydaných dokladech bude vyžadováno oprávnění číslo 491")>
        <Category("Zabezpečení")>
        Public Property RequireRightForPriceChange As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.RequireRightForPriceChange, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.RequireRightForPriceChange, value)
            End Set
        End Property

#Region "Splatnosti"
        ''' <summary>
        ''' Sits in the "Splatnosti" region but its Category puts it under "Úhrady". Values are
        ''' whole days, and the description notes they can be overridden per customer.
        ''' </summary>
        <DisplayName("Splatnost faktury")>
        <Description("Základní splatnost pro vydané faktury v případě platby převodním příkazem (lze upravit na konkrétní odběratele)")>
        <Category("Úhrady")>
        Public Property BaseMaturityWT As Integer
            Get
                ' Days. Invoices and credit notes both fall back to 14, but they are stored under
                ' separate keys (5 and 10031251), so changing one does not change the other.
                Return GetValueInteger(SettingsCodes.BaseMaturityWireTransfer, 14)
            End Get
            Set(value As Integer)
                ' Any Integer is stored. Zero or a negative day count is not rejected here.
                SetValueInteger(SettingsCodes.BaseMaturityWireTransfer, value)
            End Set
        End Property

        <DisplayName("Splatnost dobropisu")>
        <Description("Základní splatnost pro vydané dobropisy v případě platby převodním příkazem (lze upravit na konkrétní odběratele)")>
        <Category("Úhrady")>
        Public Property BaseMaturityCorrection As Integer
            Get
                ' The key is a literal here, not a SettingsCodes member, so a search of
                ' SettingsCodes will not find it. Changing the number points the property at a
                ' different stored value, and the value saved under the old key is no longer read.
                Return GetValueInteger(10031251, 14)
            End Get
            Set(value As Integer)
                SetValueInteger(10031251, value)
            End Set
        End Property

        ''' <summary>
        ''' The fallback here is 4 days, while the description suggests for example 2 days for cash
        ''' on delivery. The fallback does not follow that suggestion; only a stored value does.
        ''' </summary>
        <DisplayName("Splatnost faktury za hotové")>
        <Description("Základní splatnost pro vydané faktury v případě plathy v hotovosti (vhodné ponechat například 2 dny pro případ dobírky)")>
        <Category("Úhrady")>
        Public Property BaseMaturityCASH As Integer
            Get
                ' Key 31251 and the credit-note key 10031251 share their last digits but are
                ' distinct keys with separate values.
                Return GetValueInteger(31251, 4)
            End Get
            Set(value As Integer)
                SetValueInteger(31251, value)
            End Set
        End Property

        ''' <summary>
        ''' Receipts have their own key, 31252, apart from the three invoice and credit-note
        ''' maturities.
        ''' </summary>
        <DisplayName("Splatnost paragonu")>
        <Description("Základní splatnost pro vydané paragony")>
        <Category("Úhrady")>
        Public Property BaseMaturitySI As Integer
            Get
                ' The fallback 0 makes receipts due on the day of issue unless set otherwise.
                Return GetValueInteger(31252, 0)
            End Get
            Set(value As Integer)
                SetValueInteger(31252, value)
            End Set
        End Property
#End Region

#Region "Tisk"

        ''' <summary>
        ''' The print flags 23, 24 and 1990100194 to 1990100196 are stored independently. Each
        ''' controls only one extra print offer or print behaviour named in its description.
        ''' </summary>
        <DisplayName("Tisknout adresní štítek")>
        <Description("Nabízet tisk adresního štítku při tisku faktury")>
        <Category("Tisk")>
        Public Property PrintAddressLabel As Boolean
            Get
                Return GetValueBoolean(23, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(23, value)
            End Set
        End Property


        ''' <summary>
        ''' The description says this offers printing a cash voucher whenever an invoice is printed.
        ''' </summary>
        <DisplayName("Tisknout pokladní doklad")>
        <Description("Nabízet tisk pokladního dokladu při tisku faktury")>
        <Category("Tisk")>
        Public Property PrintCashVoucher As Boolean
            Get
                Return GetValueBoolean(1990100194, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(1990100194, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says that when this is on, reprinting a document offers only the form it
        ''' was first printed with.
        ''' </summary>
        <DisplayName("Zámek reportu")>
        <Description("Při opětovném tisku dokladu nabízet jen tiskopis, kterým byl tento doklad vytištěn")>
        <Category("Tisk")>
        Public Property PrintLockReport As Boolean
            Get
                Return GetValueBoolean(1990100195, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(1990100195, value)
            End Set
        End Property

        ''' <summary>
        ''' The description calls this a global default that single customers can override, covering
        ''' both manual printing and automatic realization. Only the global default is stored here.
        ''' </summary>
        <DisplayName("Netisknout doklad při odeslání emailem")>
        <Description("U zákazníků, kteří mají nastavené odesílání dokladů emailem, defaultně doklady netisknout (checkbox netisku zaškrtnutý). Týká se ručního tisku i automatické realizace. U jednotlivých zákazníků lze pak toto globální nastavení zrušit (a tedy defaultně odesílat i tisknout).")>
        <Category("Tisk")>
        Public Property WithSendingEmailDefaultNoPrint As Boolean
            Get
                Return GetValueBoolean(1990100196, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(1990100196, value)
            End Set
        End Property

        ''' <summary>
        ''' The property name speaks of creating a packing list, but the key only controls whether
        ''' the print dialog offers the "nákladový list" print named in the display text.
        ''' </summary>
        <DisplayName("Tisknout nákladový list")>
        <Description("Nabízet tisk nákladového listu při tisku faktury")>
        <Category("Tisk")>
        Public Property CreatePackingList As Boolean
            Get
                Return GetValueBoolean(24, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(24, value)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' With the fallback False, a cancellation document is not numbered in the standard series.
        ''' The description says it then takes the original document's number together with the
        ''' letter S.
        ''' </summary>
        <DisplayName("Storno doklad v běžné řadě")>
        <Description("Při vytvoření storno dokladu použít standardní číslenou řadu dokladů (v opačném případě se vystaví doklad s číslem původního dokladu a písmenem S)")>
        <Category("Ostatní")>
        Public Property StornoDocumentInStandardDocumentLine As Boolean
            Get
                Return GetValueBoolean(24919, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(24919, value)
            End Set
        End Property

#Region "Realizace objednávek"
        ''' <summary>
        ''' The description says that with several orders the variable symbol comes from the oldest
        ''' one, and with partial realization every resulting invoice carries it, so several
        ''' invoices can share one variable symbol.
        ''' </summary>
        <DisplayName("VS faktury přebírat z čísla objednávek")>
        <Description("Při realizaci objednávek na fakturu bude VS přebírán z čísla nejstarší objednávky (v případě více objednávek) a v případě částečné realizace objednávky bude VS přenesen do všech faktur.")>
        <Category("Realizace objednávek")>
        Public Property VSFromOrderNumber As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_VSFromOrderNumber, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_VSFromOrderNumber, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says a customer who already has a document issued today is skipped,
        ''' leaving room to add items to that document by hand.
        ''' </summary>
        <DisplayName("Nerealizovat zákazníka s dokladem")>
        <Description("Vynechat z realizace zákazníka, který již má v aktuálním dni vystaven nějaký doklad (pro možnost manuálního přidání do existujícího dokladu)")>
        <Category("Realizace objednávek")>
        Public Property DisableRealizationForPartnerWhoAlreadyHasDocumentToday As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_DisableRealizationForPartnerWhoAlreadyHasDocumentToday, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_DisableRealizationForPartnerWhoAlreadyHasDocumentToday, value)
            End Set
        End Property

        ''' <summary>
        ''' The description limits this to realizations whose target is a tax document, and to
        ''' invoicing, for customers with an unpaired advance invoice.
        ''' </summary>
        <DisplayName("Nefakturovat zákazníka se zálohovou fakturou")>
        <Description("Vynechat z realizace (kdy je cílový doklad daňový doklad) a fakturace zákazníka, který má nespárovanou zálohovou fakturu.")>
        <Category("Realizace objednávek")>
        Public Property DisableRealizationForPartnerWhoHasUnpairedAdvanceInvoice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_DisableRealizationForPartnerWhoHasUnpairedAdvanceInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_DisableRealizationForPartnerWhoHasUnpairedAdvanceInvoice, value)
            End Set
        End Property
#End Region

#Region "Expedice"

        ''' <summary>
        ''' The dispatch settings take their keys from SettingsCodes members prefixed Release_, and
        ''' realization settings from members prefixed Realization_. The prefixes keep the two
        ''' families visibly apart.
        ''' </summary>
        <DisplayName("Expedice z jiných středisek")>
        <Description("Umožnit expedici objednávek z jiných středisek")>
        <Category("Expedice")>
        Public Property EnableReleaseOfOrdersFromOtherBranches As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Release_EnableReleaseOfOrdersFromOtherBranches, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Release_EnableReleaseOfOrdersFromOtherBranches, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says orders that contain a note are not released to the warehouse.
        ''' </summary>
        <DisplayName("Neexpedovat objednávky obsahující poznámku")>
        <Description("Objednávky, které obsahují poznámku, nebudou expedovány do skladu.")>
        <Category("Expedice")>
        Public Property DisableReleasingOrderWithNote As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Release_DisableReleasingOrderWithNote, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Release_DisableReleasingOrderWithNote, value)
            End Set
        End Property

        ''' <summary>
        ''' Only orders with every item in the prepared state are realized. NewOrderSetEntireOnly,
        ''' stored under another key, sets the entire-only flag on new orders; nothing here links
        ''' the two.
        ''' </summary>
        <DisplayName("Relizovat pouze kompletní")>
        <Description("Provede realizaci pouze objednávek, kde jsou všechny položky ve stavu připraveno")>
        <Category("Expedice")>
        Public Property EntireOnlyOrdersReleaseOnlyWhenAllItemsArePrepared As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Release_EntireOnlyOrdersReleaseOnlyWhenAllItemsArePrepared, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Release_EntireOnlyOrdersReleaseOnlyWhenAllItemsArePrepared, value)
            End Set
        End Property

        <DisplayName("Přeskočit expedici objednávek s neaktivním odběrným místem dopravy")>
        <Description("Přeskočit expedici objednávek s neaktivním odběrným místem dopravy")>
        <Category("Expedice")>
        Public Property Release_SkipOrdersWithNotActiveTransportBranch As Boolean
            Get
                ' Dispatch and realization each have their own skip flag (2491201 and 2491202),
                ' and setting one does not affect the other.
                Return GetValueBoolean(SettingsCodes.Release_SkipOrdersWithNotActiveTransportBranch, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Release_SkipOrdersWithNotActiveTransportBranch, value)
            End Set
        End Property

        <DisplayName("Přeskočit realizaci objednávek s neaktivním odběrným místem dopravy")>
        <Description("Přeskočit realizaci objednávek s neaktivním odběrným místem dopravy")>
        <Category("Realizace objednávek")>
        Public Property Realization_SkipOrdersWithNotActiveTransportBranch As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Realization_SkipOrdersWithNotActiveTransportBranch, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Realization_SkipOrdersWithNotActiveTransportBranch, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says this sets the "release only complete" flag on newly created orders.
        ''' </summary>
        <DisplayName("Nová objednávka jako kompletní")>
        <Description("Nově založená objednávka bude mít nastaven příznak Expedovat pouze kompletní")>
        <Category("Expedice")>
        Public Property NewOrderSetEntireOnly As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Release_NewOrderSetEntireOnly, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Release_NewOrderSetEntireOnly, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says a customer's waiting orders are released only once at least one of
        ''' that customer's orders has waiting switched off.
        ''' </summary>
        <DisplayName("Čekající objednávky")>
        <Description("Uvolnit čekající objednávky až pokud pro zákazníka existuje alespoň jedna objednávka kde je čekání vypnuto (určena k odeslání)")>
        <Category("Expedice")>
        Public Property WaitingOrdersReleaseWhenPreparedAtLeastOneNotWaitingOrder As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Release_WaitingOrdersReleaseWhenPreparedAtLeastOneNotWaitingOrder, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Release_WaitingOrdersReleaseWhenPreparedAtLeastOneNotWaitingOrder, value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' By default (False) the description says the date of taxable supply is the issue date of
        ''' the oldest dispatch note added to the document; True uses the day the tax document is
        ''' issued.
        ''' </summary>
        <DisplayName("DUZP k aktuálnímu dni")>
        <Description("Použít den vystavení daňového dokladu jako DUZP (v opačném případě se použije datum vystavení nejstarší výdejky, která se do dokladu přidává)")>
        <Category("Ostatní")>
        Public Property CurrentDayAsDateOfSupply As Boolean
            Get
                ' The Me. prefix changes nothing; Me.GetValueBoolean and GetValueBoolean call the
                ' same inherited method.
                Return Me.GetValueBoolean(SettingsCodes.CurrentDayAsDateOfSupply, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.CurrentDayAsDateOfSupply, value)
            End Set
        End Property

#Region "Automatizace"

#Region "Povolit vytvoření záporné faktury"
        ''' <summary>
        ''' The Category "UI" differs from the surrounding "Automatizace" region. With no
        ''' Description attribute, the grid shows no help text for it.
        ''' </summary>
        <DisplayName("Povolit vytvoření záporné faktury")>
        <Category("UI")>
        Public Property AllowCreateNegativInvoice As Boolean
            Get
                ' Independent of ForbidToAddNegativeItemIntoInvoice (2491112); nothing here keeps
                ' the two flags consistent.
                Return GetValueBoolean(SettingsCodes.AllowCreateNegativInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.AllowCreateNegativInvoice, value)
            End Set
        End Property
#End Region

#Region "Povolit vytvoření záporného paragonu"
        <DisplayName("Povolit vytvoření záporného paragonu")>
        <Category("UI")>
        Public Property AllowCreateNegativParagon As Boolean
            Get
                ' Independent of ForbidToAddNegativeItemIntoSimpleInvoice (2491114); nothing here
                ' keeps the two flags consistent.
                Return GetValueBoolean(SettingsCodes.AllowCreateNegativParagon, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.AllowCreateNegativParagon, value)
            End Set
        End Property
#End Region

        <DisplayName("Zakázat mínusové položky (faktura)")>
        <Description("Zakázat přidání záporných položek do vydané faktury")>
        <Category("UI")>
        Public Property ForbidToAddNegativeItemIntoInvoice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.ForbidToAddNegativeItemIntoInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.ForbidToAddNegativeItemIntoInvoice, value)
            End Set
        End Property

        <DisplayName("Zakázat mínusové položky (paragon)")>
        <Description("Zakázat přidání záporných položek do vydaného paragonu")>
        <Category("UI")>
        Public Property ForbidToAddNegativeItemIntoSimpleInvoice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.ForbidToAddNegativeItemIntoSimpleInvoice, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.ForbidToAddNegativeItemIntoSimpleInvoice, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says that after a new document is created and opened, a dialog offers
        ''' adding non-goods items such as transport.
        ''' </summary>
        <DisplayName("Nabízet dialog s přidáním služeb")>
        <Description("Po vytvoření a otevření nového dokladu nabízet dialog pro přidání nezbožových položek (například dopravné)")>
        <Category("UI")>
        Public Property ShowAddServiceDialog As Boolean
            Get
                Return Me.GetValueBoolean(27, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(27, value)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Key 2491113 lies between the negative-item keys 2491112 and 2491114 but is an unrelated
        ''' setting, blocking non-invoiced items from credit notes.
        ''' </summary>
        <DisplayName("Zakázat dobropis pro nefakturované položky")>
        <Description("Zakázat nevyfakturovaných položek do dobropisu")>
        <Category("Ostatní")>
        Public Property BlockCorrectionWithNonInvoicedItems As Boolean
            Get
                Return Me.GetValueBoolean(2491113, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(2491113, value)
            End Set
        End Property

        ''' <summary>
        ''' The four credit-exceed locks use consecutive keys 24911009 to 24911012. Each is read on
        ''' its own, so blocking delivery notes does not block invoices or orders.
        ''' </summary>
        <DisplayName("Blokovat dodací listy při překročení kreditu")>
        <Category("Zabezpečení")>
        Public Property CreditExceedLockDeliverNotes As Boolean
            Get
                Return Me.GetValueBoolean(24911009, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(24911009, value)
            End Set
        End Property

        <DisplayName("Blokovat doklady převodním příkazem při překročení kreditu")>
        <Category("Zabezpečení")>
        Public Property CreditExceedLockInvoices As Boolean
            Get
                Return Me.GetValueBoolean(24911010, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(24911010, value)
            End Set
        End Property

        ''' <summary>
        ''' Orders created in the ERP client and in the e-shop client are locked by separate flags,
        ''' so either channel can be blocked while the other still accepts orders.
        ''' </summary>
        <DisplayName("Blokovat vytvoření objednávky při překročení kreditu (Ixleza.ERP)")>
        <Category("Zabezpečení")>
        Public Property CreditExceedLockOrdersOnClient As Boolean
            Get
                Return Me.GetValueBoolean(24911011, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(24911011, value)
            End Set
        End Property

        <DisplayName("Blokovat vytvoření objednávky při překročení kreditu (Ixleza.Client.Eshop)")>
        <Category("Zabezpečení")>
        Public Property CreditExceedLockOrdersOnEshop As Boolean
            Get
                Return Me.GetValueBoolean(24911012, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(24911012, value)
            End Set
        End Property

        ''' <summary>
        ''' Example: with 5, a document due on day 10 counts as overdue for the credit calculation
        ''' only after day 15.
        ''' </summary>
        <DisplayName("Posun splatnosti pro kredit zákazníka (dny)")>
        <Description("Interní prodloužení splatnosti dokladů zákazníka pro výpočet kreditu po splatnosti")>
        <Category("Zabezpečení")>
        Public Property CreditToleranceDays As Integer
            Get
                ' Days added to due dates for the credit calculation only; the fallback 0 leaves
                ' due dates unchanged.
                Return Me.GetValueInteger(24911019, 0)
            End Get
            Set(value As Integer)
                Me.SetValueInteger(24911019, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says True records the payment on the invoice or receipt right after the
        ''' card payment, while False waits until the bank document arrives.
        ''' </summary>
        <DisplayName("Uložit úhradu při platbě kartou")>
        <Description("Save payments to invoice/paragon after payment via credit card (in other case after bank document is received)")>
        <Category("Platby kartou")>
        Public Property SavePaymentViaCard As Boolean
            Get
                Return Me.GetValueBoolean(24911880, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(24911880, value)
            End Set
        End Property


        ''' <summary>
        ''' EnumDescConverter lets the grid show the enum's descriptions rather than its raw
        ''' numbers.
        ''' </summary>
        <DisplayName("Překročení kreditu")>
        <Description("Chování fakturace při překročení kreditu odběratele")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <Category("Automatizace")>
        Public Property AutoFinisherCreditOverloadBehavior As Ixleza.ERP.Documents.Orders.CreditOverloadBehavior
            Get
                ' The fallback 1 is a raw integer, so the member it selects depends on the enum's
                ' numbering rather than on a named member. Renumbering CreditOverloadBehavior
                ' changes the behaviour when nothing is stored.
                Dim value As Ixleza.ERP.Documents.Orders.CreditOverloadBehavior = Me.GetValueInteger(SettingsCodes.AutoFinisherCreditOverloadBehavior, 1)
                ' A stored _DefaultSystemOption is reported as ExcludeFromFinisher, so this getter
                ' never returns _DefaultSystemOption. Assigning it still stores it, and it then
                ' reads back as ExcludeFromFinisher.
                If value = Ixleza.ERP.Documents.Orders.CreditOverloadBehavior._DefaultSystemOption Then value = Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.ExcludeFromFinisher
                Return value
            End Get
            Set(value As Ixleza.ERP.Documents.Orders.CreditOverloadBehavior)
                ' The enum converts to its integer value for storage, so settings are kept by
                ' number. Renumbering the enum changes what already stored values mean.
                Me.SetValueInteger(SettingsCodes.AutoFinisherCreditOverloadBehavior, value)
            End Set
        End Property
        ''' <summary>
        ''' A TypeConverter that turns CreditOverloadBehavior values into translated captions. It is
        ''' Friend and nested in Output, so only code in this assembly can name it.
        ''' </summary>
        Friend Class AutoFinisherCreditOverloadBehaviorConverter : Inherits ComponentModel.TypeConverter
            Public Overrides Function CanConvertTo(context As ComponentModel.ITypeDescriptorContext, destinationType As Type) As Boolean
                ' Reports Integer as a supported target type, in addition to whatever the base
                ' TypeConverter accepts.
                If destinationType Is GetType(Integer) Then Return True
                Return MyBase.CanConvertTo(context, destinationType)
            End Function
            Public Overrides Function GetStandardValuesExclusive(context As ComponentModel.ITypeDescriptorContext) As Boolean
                ' False marks any standard-value list as open to typed values.
                ' GetStandardValuesSupported is not overridden, so the base TypeConverter decides
                ' whether a list is offered at all.
                Return False
            End Function
            ''' <summary>
            ''' Picks a Czech caption for each named member and passes it through
            ''' Translator.TranslateObject, so the text follows the current UI language.
            ''' destinationType is never consulted.
            ''' </summary>
            Public Overrides Function ConvertTo(context As ComponentModel.ITypeDescriptorContext, culture As System.Globalization.CultureInfo, value As Object, destinationType As Type) As Object
                Try
                    Dim _e = DirectCast(value, Ixleza.ERP.Documents.Orders.CreditOverloadBehavior)
                    Select Case _e
                        Case Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.ContinueWithoutChange
                            Return Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Pokračovat beze změny")
                        Case Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.CreateCashInvoice
                            Return Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Vytvořit fakturu za hotové")
                        Case Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.ExcludeFromFinisher
                            Return Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Vynechat z fakturace")
                        Case Ixleza.ERP.Documents.Orders.CreditOverloadBehavior._DefaultSystemOption
                            Return Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(default options)")
                        ' An integer with no named member falls here and shows the literal text
                        ' "(not set)", which is not passed to the translator.
                        Case Else
                            Return "(not set)"
                    End Select
                Catch ex As Exception
                    ' Any exception raised by the cast or by translation is replaced by an
                    ' InvalidCastException, so callers see one exception type and lose the
                    ' original.
                    Throw New InvalidCastException(value)
                End Try
            End Function
            Public Overrides Function GetPropertiesSupported(context As ComponentModel.ITypeDescriptorContext) As Boolean
                ' False keeps the grid from offering sub-properties for this value.
                Return False
            End Function
            ''' <summary>
            ''' Tests three captions in order and returns the member of the first match. There is no
            ''' case for _DefaultSystemOption, so this method never returns it.
            ''' </summary>
            Public Overrides Function ConvertFrom(context As ComponentModel.ITypeDescriptorContext, culture As System.Globalization.CultureInfo, value As Object) As Object
                Dim _e = DirectCast(value, Ixleza.ERP.Documents.Orders.CreditOverloadBehavior)
                If _e = CInt(Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Pokračovat beze změny")) Then Return Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.ContinueWithoutChange
                If _e = CInt(Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Vytvořit fakturu za hotové")) Then Return Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.CreateCashInvoice
                If _e = CInt(Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Vynechat z fakturace")) Then Return Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.ExcludeFromFinisher
                ' Input matching none of the captions ends as ExcludeFromFinisher, the same member
                ' the property getter substitutes for _DefaultSystemOption.
                Return Ixleza.ERP.Documents.Orders.CreditOverloadBehavior.ExcludeFromFinisher
            End Function
        End Class

        ''' <summary>
        ''' Same read pattern as the credit setting but typed CashPaymentLimitOverloadBehavior. This
        ''' is the receipt variant; the invoice variant follows under its own key.
        ''' </summary>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Překročení hotovostního limitu (paragon)")>
        <Description("Chování fakturace při pekročení limitu pro hotovostní platby za paragony")>
        <Category("Automatizace")>
        Public Property AutoFinisherCashDocOverloadBehavior As Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior
            Get
                ' value is inferred as Integer here. Comparing it with enum members, assigning one
                ' to it and returning it as CashPaymentLimitOverloadBehavior all rely on implicit
                ' Integer/enum conversion, which needs Option Strict Off.
                Dim value = Me.GetValueInteger(SettingsCodes.AutoFinisherCashDocOverloadBehavior, 1)
                ' Same mapping as the credit setting: a stored _DefaultSystemOption reads back as
                ' ExcludeFromFinisher.
                If value = Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior._DefaultSystemOption Then value = Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior.ExcludeFromFinisher
                Return value
            End Get
            Set(value As Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior)
                ' The enum member is stored as its integer value, the same way the credit setting
                ' stores its value.
                Me.SetValueInteger(SettingsCodes.AutoFinisherCashDocOverloadBehavior, value)
            End Set
        End Property


        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Překročení hotovostního limitu (faktura)")>
        <Description("Chování fakturace při pekročení limitu pro hotovostní platby za faktury")>
        <Category("Automatizace")>
        Public Property AutoFinisherCashInvoiceOverloadBehavior As Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior
            Get
                Dim value = Me.GetValueInteger(SettingsCodes.AutoFinisherCashInvoiceOverloadBehavior, 1)
                ' Kept apart from the receipt setting at 2200352, so receipts and invoices can
                ' handle an exceeded cash limit differently. Both map _DefaultSystemOption to
                ' ExcludeFromFinisher.
                If value = Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior._DefaultSystemOption Then value = Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior.ExcludeFromFinisher
                Return value
            End Get
            Set(value As Ixleza.ERP.Documents.Orders.CashPaymentLimitOverloadBehavior)
                ' Stored separately from the receipt setting, so changing the invoice behaviour
                ' leaves receipts as they were.
                Me.SetValueInteger(SettingsCodes.AutoFinisherCashInvoiceOverloadBehavior, value)
            End Set
        End Property

        ''' <summary>
        ''' Governs negative items of dispatch notes and delivery notes. Its fallback of 1 is again
        ''' a raw enum number.
        ''' </summary>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <DisplayName("Zpracování záporných položek")>
        <Description("Způsob zpracování záporných (mínusových) položek výdejek/dodacích listů")>
        <Category("Automatizace")>
        Public Property AutoFinisherCorrectionItemsBehavior As Ixleza.ERP.Documents.Orders.CorrectionItemsBehavior
            Get
                Dim value = Me.GetValueInteger(SettingsCodes.AutoFinisherCorrectionItemsBehavior, 1)
                ' Unlike the overload settings, _DefaultSystemOption here falls back to
                ' ImportToDocument, not to exclusion.
                If value = Ixleza.ERP.Documents.Orders.CorrectionItemsBehavior._DefaultSystemOption Then value = Ixleza.ERP.Documents.Orders.CorrectionItemsBehavior.ImportToDocument
                Return value
            End Get
            Set(value As Ixleza.ERP.Documents.Orders.CorrectionItemsBehavior)
                ' Stores the enum's integer. The getter substitutes ImportToDocument only for
                ' _DefaultSystemOption and passes every other number through.
                Me.SetValueInteger(SettingsCodes.AutoFinisherCorrectionItemsBehavior, value)
            End Set
        End Property

        '###############################################################################################################
        '@  POVOLIT DODACÍ LIST

        <DisplayName("Povolit dodací list")>
        <Description("Povolit vystavení dodacího listu u zákazníka, který má nastaven způsob platby na hotovost")>
        <Category("Automatizace")>
        Public Property AutoFinisherAllowIssueOnCashPayment As Boolean
            Get
                ' The description says this allows a delivery note to be issued for a customer
                ' whose payment method is cash.
                Return Me.GetValueBoolean(SettingsCodes.AutoFinisherAllowIssueOnCashPayment, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.AutoFinisherAllowIssueOnCashPayment, value)
            End Set
        End Property


        '#############################################################################################################################
        '@  NÁKLADOVÉ LISTY

        <DisplayName("Informace o odesilateli vyplnit po pobočkách")>
        <Description("Informace o odesilateli se vyplní podle pobočky vystavující nákladový list, nikoli podle sídla společnosti.")>
        <Category("Nákladové listy")>
        Public Property PackingLabelSenderInfoBySystemBranch As Boolean
            Get
                ' The description says the sender details on the consignment note then come from
                ' the issuing branch rather than the company's registered office.
                Return Me.GetValueBoolean(SettingsCodes.PackingLabelSenderInfoBySystemBranch, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.PackingLabelSenderInfoBySystemBranch, value)
            End Set
        End Property

        <DisplayName("Maximální stáří nákladových listů.")>
        <Description("Maximální stáří nákladových listů pro automatické generování manifestů.")>
        <Category("Nákladové listy")>
        Public Property NumberOfDaysBackForPackingLabelsIntoManifest As Integer
            Get
                ' Age limit in days, with a fallback of 7.
                Return Me.GetValueInteger(SettingsCodes.PackingLabel_NumberOfDaysBackForPackingLabelsIntoManifest, 7)
            End Get
            Set(value As Integer)
                ' Any Integer is stored. With the fallback 7, manifest generation is limited to
                ' notes at most seven days old.
                Me.SetValueInteger(SettingsCodes.PackingLabel_NumberOfDaysBackForPackingLabelsIntoManifest, value)
            End Set
        End Property


        ''' <summary>
        ''' The description counts advance wire transfers and payment gateways as payment in
        ''' advance.
        ''' </summary>
        <DisplayName("Vytvářet zálohové faktury k objednávkám s platbami předem")>
        <Description("Vytvářet zálohové faktury k objednávkám s platbami předem (převodní příkaz předem, platební brány).")>
        <Category("Zálohové faktury")>
        Public Property CreateProformaInvoiceForOrdersPaidInAdvance As Boolean
            Get
                Return Me.GetValueBoolean(SettingsCodes.CreateProformaInvoiceForOrdersPaidInAdvance, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.CreateProformaInvoiceForOrdersPaidInAdvance, value)
            End Set
        End Property

        <DisplayName("Automaticky uhradit zálohovou fakturu po vytvoření z objednávky")>
        <Description("Po vytvoření zálohové faktury k objednávkce placené předem se zálohová faktura automaticky uhradí dočasnou platbou")>
        <Category("Zálohové faktury")>
        Public Property CreatePaymentProformaInvoiceForOrdersPaidInAdvance As Boolean
            Get
                ' Only has a proforma invoice to pay when
                ' CreateProformaInvoiceForOrdersPaidInAdvance creates one. This class does not tie
                ' the two keys together.
                Return Me.GetValueBoolean(SettingsCodes.CreatePaymentProformaInvoiceForOrdersPaidInAdvance, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.CreatePaymentProformaInvoiceForOrdersPaidInAdvance, value)
            End Set
        End Property

        ''' <summary>
        ''' Adding order items and grouping them by VAT rate are separate keys; this class does not
        ''' make the grouping depend on this flag.
        ''' </summary>
        <DisplayName("Přidávat položky objednávky do zálohové faktury")>
        <Description("Přidávat položky objednávky do zálohové faktury při vytváření z objednávky.")>
        <Category("Zálohové faktury")>
        Public Property AddOrderItemsIntoProformaInvoice As Boolean
            Get
                Return Me.GetValueBoolean(SettingsCodes.AddOrderItemsIntoProformaInvoice, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.AddOrderItemsIntoProformaInvoice, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says items are merged by VAT rate, so order items at two different rates
        ''' would become two lines, one per rate.
        ''' </summary>
        <DisplayName("Slučovat položky v zálohové faktuře dle DPH")>
        <Description("Slučovat položky v zálohové faktuře dle DPH při vytváření z objednávky.")>
        <Category("Zálohové faktury")>
        Public Property GroupOrderItemsIntoProformaInvoiceByVATRate As Boolean
            Get
                Return Me.GetValueBoolean(SettingsCodes.GroupOrderItemsIntoProformaInvoiceByVATRate, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(SettingsCodes.GroupOrderItemsIntoProformaInvoiceByVATRate, value)
            End Set
        End Property


#Region "Pohledávky"
        ''' <summary>
        ''' Example: with the fallback 25, a document due on day 1 is not counted as overdue debt
        ''' until after day 26.
        ''' </summary>
        <DisplayName("Tolerance pohledávek (čas)")>
        <Description("Počet dní od data splatnosti dokladu zákanzíka, kdy pohledávky zákazníka nejsou počítány do pohledávek po splatnosti")>
        <Category("Pohledávky")>
        Public Property DebtsToleranceDate As Integer
            Get
                ' Days after the due date, with a fallback of 25. It is separate from
                ' CreditToleranceDays, which shifts due dates for the credit calculation.
                Return GetValueInteger(6, 25)
            End Get
            Set(value As Integer)
                SetValueInteger(6, value)
            End Set
        End Property

        <DisplayName("Tolerance pohledávek (hodnota)")>
        <Description("Tolerance v částce úhrady dokladu, kdy je doklad považován za uhrazený")>
        <Category("Pohledávky")>
        Public Property DebtsToleranceValue As Double
            Get
                ' An absolute amount, unlike the percentage in PaymentTolerancePercent: 1.0 treats
                ' a document of 500 as paid once 499 has arrived.
                Return GetValueDouble(133301, 0.0)
            End Get
            Set(value As Double)
                ' Any Double is stored, including negatives; no range check happens in this class.
                SetValueDouble(133301, value)
            End Set
        End Property

        ''' <summary>
        ''' The description says documents issued before this date are left out of debt packages.
        ''' </summary>
        <DisplayName("Počáteční datum zpracování pohledávek")>
        <Description("Počáteční datum pro vytváření balíků pohledávek (doklady vystavené před tímto datem nebudou v pohledávkách zohledňovány)")>
        <Category("Pohledávky")>
        Public Property DebtPackagesStartDate As Date
            Get
                ' Nothing for a Date is Date.MinValue, so an unset start date is the earliest
                ' possible date and no document falls before it.
                Return GetValueDate(133302, Nothing)
            End Get
            Set(value As Date)
                ' Stores the Date as given. Setting Date.MinValue makes it read the same as a
                ' start date that was never set.
                SetValueDate(133302, value)
            End Set
        End Property

        <DisplayName("Počáteční datum zobrazení pohledávek")>
        <Description("Počáteční datum pro zobrazení pohledávek (doklady vystavené před tímto datem nebudou v pohledávkách zobrazovány)")>
        <Category("Pohledávky")>
        Public Property DebtsStartDate As Date
            Get
                ' Separate key from DebtPackagesStartDate, so display can start later than
                ' processing. When unset it also reads as Date.MinValue.
                Return GetValueDate(133303, Nothing)
            End Get
            Set(value As Date)
                SetValueDate(133303, value)
            End Set
        End Property
#End Region
#Region "Zaokrouhlení"
        ''' <summary>
        ''' Precision and direction of rounding are stored under separate keys, 12 and 13.
        ''' </summary>
        <DisplayName("Zaokrouhlení (přesnost)")>
        <Category("Zaokrouhlení")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property RoundStyle As RoundStyle
            Get
                ' The Integer from GetValueInteger converts implicitly to RoundStyle, so any
                ' stored integer is returned, including one with no matching member.
                Return GetValueInteger(12, 0)
            End Get
            Set(value As RoundStyle)
                ' The enum member is stored as its integer, so the stored number keeps its meaning
                ' only while RoundStyle keeps its numbering.
                SetValueInteger(12, value)
            End Set
        End Property

        ''' <summary>
        ''' Auto-implemented, so the value lives in this instance's backing field and is not read or
        ''' written through a settings key here. The custom editor and converter handle how the grid
        ''' edits and shows the string.
        ''' </summary>
        <DisplayName("Zaokrouhlení (ostatní měny)")>
        <Category("Zaokrouhlení")>
        <Description("Nastavení zaokrouhlování částek pro ostatní měny")>
        <CustomConverter(CustomConverters.RoundingOtherCurrenciesConverter)>
        <CustomEditor(CustomEditors.RoundingOtherCurrenciesEditor)>
        Public Property RoundingOtherCurrencies As String = ""

        <DisplayName("Zaokrouhlení (směr)")>
        <Category("Zaokrouhlení")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property RoundType As RoundType
            Get
                ' The fallback 3 is a raw RoundType integer, so its meaning follows the enum's
                ' numbering.
                Return GetValueInteger(13, 3)
            End Get
            Set(value As RoundType)
                ' Stores RoundType as its integer, the same way RoundStyle is stored under key 12.
                SetValueInteger(13, value)
            End Set
        End Property
#End Region
#Region "Automatické položky"
        ''' <summary>
        ''' The description says rules add items to new documents. Key 51 below decides whether
        ''' those rules work from the total without VAT or the total including VAT.
        ''' </summary>
        <DisplayName("Používat automatické položky")>
        <Description("Automatické přidávání položek dle nastavených pravidel do nových dokladů")>
        <Category("Automatické položky")>
        Public Property AutomatedItemsEnabled As Boolean
            Get
                Return Me.GetValueBoolean(50, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(50, value)
            End Set
        End Property

        ''' <summary>
        ''' Example: a document of 1,000 without VAT and 1,210 with 21 % VAT gives the rules 1,000
        ''' when this is on and 1,210 when it is off.
        ''' </summary>
        <DisplayName("Použít celkovou částku dokladu bez DPH")>
        <Description("Použít celkovou částku dokladu bez DPH (v opačném případě se použije celková částka včetně DPH)")>
        <Category("Automatické položky")>
        Public Property AutomatedItemsUseNettoValue As Boolean
            Get
                Return Me.GetValueBoolean(51, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(51, value)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Like RoundingOtherCurrencies, auto-implemented with a backing field, starting empty, and
        ''' edited through its own converter and editor.
        ''' </summary>
        <DisplayName("Profily SCONTO")>
        <Category("")>
        <Description("Nastavení profilů pro Sconto")>
        <CustomConverter(CustomConverters.SCONTOProfilesConverter)>
        <CustomEditor(CustomEditors.SCONTOProfilesEditor)>
        Public Property SCONTOProfiles As String = ""

        '#############################################################################
        '@ EXPIROVANÉ POLOŽKY

        <DisplayName("Stáří dodacích listů pro expirované položky")>
        <Description("Stáří dodacích listů pro expirované položky ve dnech")>
        <Category("Expirované položky")>
        Public Property MaxAgeOfDeliveryNotesInDaysWithExpiredItems As Integer
            Get
                ' Age limit in days, with a fallback of 730.
                Return Me.GetValueInteger(SettingsCodes.MaxAgeOfDeliveryNotesInDaysWithExpiredItems, 730)
            End Get
            Set(value As Integer)
                ' Any Integer is stored; the getter's fallback 730 applies only when no value has
                ' been saved.
                Me.SetValueInteger(SettingsCodes.MaxAgeOfDeliveryNotesInDaysWithExpiredItems, value)
            End Set
        End Property

        <DisplayName("Počet dnů před vypršením expirace")>
        <Description("Počet dnů před vypršením expirace")>
        <Category("Expirované položky")>
        Public Property DaysBeforeExpiration As Integer
            Get
                ' The description gives this as the number of days before expiry; it falls back to
                ' 60 when nothing is stored.
                Return Me.GetValueInteger(SettingsCodes.DaysBeforeExpiration, 60)
            End Get
            Set(value As Integer)
                Me.SetValueInteger(SettingsCodes.DaysBeforeExpiration, value)
            End Set
        End Property
        '######################################################################################
        '@ TOLERANCE V ÚHRADĚ DOKLADU
        <DisplayName("Tolerance v úhradě dokladu (%)")>
        <Description("Procento z částky dokladu při kterém lze při rozdílu úhrady považovat doklad za uhrazený (hodnota může být v rozsahu 0.00 to 100.00)")>
        <Category("Úhrady")>
        Public Property PaymentTolerancePercent As Double
            Get
                ' Percent of the document amount: 0.5 on a 2,000 document accepts a payment
                ' differing by up to 10. The 0.0F fallback is a Single widened to Double, as in
                ' PenaltyInvoicePercent.
                Return Me.GetValueDouble(71, 0.0F)
            End Get
            Set(value As Double)
                ' Any Double is stored; the 0.00 to 100.00 range given in the description is not
                ' checked here.
                Me.SetValueDouble(71, value)
            End Set
        End Property

        '###########################################################################################
        '@ VÝCHOZÍ PLATBY
        '###########################################################################################

        <DisplayName("Výchozí platba dokladu (hotovost)")>
        <Category("Doprava a platba")>
        <Description("Pokud při vystavení dokladu není žádná platná kombinace dopravy a platby, použije se tato přednastavená (pro zákazníky s platbou v hotovosti)")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property DefaultPaymentMethodCashOnly As Ixleza.ERP.Payments.PaymentMethods
            Get
                ' The fallbacks (1 here, 2 for wire transfer) are raw PaymentMethods integers, so
                ' the two defaults map to different members only while the enum numbering keeps
                ' them apart.
                Return Me.GetValueInteger(SettingsCodes.DefaultPaymentMethodCashOnly, 1)
            End Get
            Set(value As Ixleza.ERP.Payments.PaymentMethods)
                ' The enum is stored as its integer, so existing stored values follow any later
                ' renumbering of PaymentMethods.
                Me.SetValueInteger(SettingsCodes.DefaultPaymentMethodCashOnly, value)
            End Set
        End Property

        <DisplayName("Výchozí platba dokladu (převodní příkaz)")>
        <Category("Doprava a platba")>
        <Description("Pokud při vystavení dokladu není žádná platná kombinace dopravy a platby, použije se tato přednastavená (pro zákazníky s platbou převodnem)")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property DefaultPaymentMethodWireTransfer As Ixleza.ERP.Payments.PaymentMethods
            Get
                ' The wire-transfer default falls back to 2, while the cash default uses 1.
                Return Me.GetValueInteger(SettingsCodes.DefaultPaymentMethodWireTransfer, 2)
            End Get
            Set(value As Ixleza.ERP.Payments.PaymentMethods)
                ' Stored under a different key from the cash default, so each customer payment
                ' type keeps its own default payment method.
                Me.SetValueInteger(SettingsCodes.DefaultPaymentMethodWireTransfer, value)
            End Set
        End Property

    End Class

End Namespace
