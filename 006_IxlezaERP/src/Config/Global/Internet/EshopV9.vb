Option Explicit On
Imports System.ComponentModel
Imports Ixleza
Imports Ixleza.CMS
Imports Ixleza.Mail
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Entities
Imports Ixleza.Misc
Imports Ixleza.ElvaLia.Platform
Imports Ixleza.ElvaLia.Search
Imports Ixleza.ElvaLia.Network
Imports Ixleza.ERP.Entities.Orders
Imports Ixleza.ERP.Entities.UISetting
Imports Ixleza.ERP.Entities.Orders.ProcessingState
Imports Ixleza.ERP.Entities.SupportIntegration
Imports Ixleza.ERP.Entities.Search
Imports Ixleza.ERP.Categorization
Imports Ixleza.ERP.Ecommerce
Imports Ixleza.ERP.Ecommerce.Internet

Namespace Config.Global.Internet
''' <summary>
''' Exposes the web shop's settings as typed properties that a property grid can show, where
''' Browsable, DisplayName, Category and Description decide the row, its label and its group. Nearly
''' every scalar property is a thin pair: the getter calls one of the inherited GetValue* accessors
''' with a numeric key, often with a default for when nothing is stored, and the setter calls the
''' matching SetValue* with the same key, so the key number is what identifies the stored setting.
''' The templates and the terms file also pass IDBranch alongside the key. Larger groups such as
''' catalogs, SEO, B2C/B2B, mail and privacy are separate configuration classes returned by
''' Configuration(Of T).Inherit(Me) on every read. The two IP address lists differ from all of
''' these: they are queried straight from database tables and have no setter.
''' </summary>
<ConfigurableByBranch()>
Public Class EshopV9
    Inherits Configuration(Of EshopV9)

    ''' <summary>
    ''' Handles the ConfigurationSaved event raised on this instance. The body is empty, so saving
    ''' triggers no extra work defined in this class.
    ''' </summary>
    Private Sub EshopV9_ConfigurationSaved() Handles Me.ConfigurationSaved

    End Sub

#Region "Katalogy"

    ''' <summary>
    ''' This property, like KatalogsOptions, has no ConfigurableByBranch attribute, unlike most
    ''' members here.
    ''' </summary>
    <Browsable(True)>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <DisplayName("Nastavení dostupných katalogů")>
    <Category("Katalogy")>
    <Description("")>
    Public ReadOnly Property Katalogs As Global.Ixleza.ERP.Config.Global.Catalogs.AllCatalogs
        Get
            ' No setter. The nested settings object is obtained through Inherit(Me) from this
            ' instance, and the grid expands it through ExpandableClassConverter.
            Return Configuration(Of Global.Ixleza.ERP.Config.Global.Catalogs.AllCatalogs).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' Catalog-specific options, shown under the "Katalogy" category as an expandable node next to
    ''' Katalogs. ExpandableClassConverter lets the grid open the returned object's own properties
    ''' in place. Because there is no setter, the grid can change those inner properties but can
    ''' never replace the object itself.
    ''' </summary>
    <Browsable(True)>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <DisplayName("Nastavení specifická pro katalogy")>
    <Category("Katalogy")>
    <Description("")>
    Public ReadOnly Property KatalogsOptions As EshopV9CatalogOptions
        Get
            ' Nested settings obtained through Inherit(Me) on every read of the property.
            Return Configuration(Of EshopV9CatalogOptions).Inherit(Me)
        End Get
    End Property

#End Region

#Region "B2C Extension"

    ''' <summary>
    ''' Settings for services, tools and catalogs of the B2C extension. Each read calls Inherit(Me)
    ''' again, so code that touches several of its members in a row makes one Inherit call per
    ''' property access.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nastavení služeb, nástrojů a katalogů")>
    <Category("B2C Extension")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property ExternalTools As ExternalTools
        Get
            ' Nested object from Inherit(Me). The property itself is marked ConfigurableByBranch
            ' as well as the class.
            Return Configuration(Of ExternalTools).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' General SEO template settings. The leading "* " is part of the label the grid shows. In a
    ''' grid that sorts rows by name, it places this row ahead of the other "B2C Extension" rows.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("* Nastavení obecných šablon pro SEO")>
    <Category("B2C Extension")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property SeoModul As SeoModul
        Get
            ' Nested object from Inherit(Me), expanded in the grid.
            Return Configuration(Of SeoModul).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' "Další nastavení" (other settings): miscellaneous B2C extension options held in their own
    ''' configuration class. Like the other nested groups, it has no setter and is rebuilt through
    ''' Inherit(Me) whenever it is read.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Další nastavení")>
    <Category("B2C Extension")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property OtherSettings As OtherSettings
        Get
            ' Nested object from Inherit(Me), expanded in the grid.
            Return Configuration(Of OtherSettings).Inherit(Me)
        End Get
    End Property


#End Region


#Region "Nastavení podle způsobu provozu"

    ''' <summary>
    ''' Settings that apply when the shop runs as B2C. Listing Browsable and ConfigurableByBranch
    ''' with a comma inside one bracket is equivalent to giving each attribute its own bracket, as
    ''' other properties here do.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <DisplayName("B2C")>
    <Category("Nastavení podle způsobu provozu")>
    <Description("")>
    Public ReadOnly Property B2C As EshopV9B2CSpecific
        Get
            ' The B2C and B2B variants are separate nested configurations, each obtained through
            ' Inherit(Me).
            Return Configuration(Of EshopV9B2CSpecific).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' B2B-only settings. This class returns both the B2C and the B2B object unconditionally, so
    ''' choosing which one governs a request is left to the code that reads them.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <DisplayName("B2B")>
    <Category("Nastavení podle způsobu provozu")>
    <Description("")>
    Public ReadOnly Property B2B As EshopV9B2BSpecific
        Get
            ' B2B counterpart of the property above, obtained the same way.
            Return Configuration(Of EshopV9B2BSpecific).Inherit(Me)
        End Get
    End Property

#End Region

#Region "Seskupení podle úrovní kvality"

    ''' <summary>
    ''' Groups the goods on display by quality level. The getter passes only the key, so an unset
    ''' branch gets whatever default GetValueBoolean applies when no default argument is given.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Seskupit zobrazené zboží podle úrovně kvality")>
    <Category("Seskupení podle úrovní kvality")>
    <Description("")>
    Public Property IsQualityLevelFilterApplied As Boolean
        Get
            Return GetValueBoolean(8110513)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110513, value)
        End Set
    End Property

    ''' <summary>
    ''' Quality level definitions, edited in the grid through QualityLevelEditor and displayed
    ''' through QualityLevelConverter rather than through the standard type converters.
    ''' </summary>
    <Browsable(True)>
    <DisplayName("Nastavení úrovní kvality")>
    <Category("Seskupení podle úrovní kvality")>
    <Description("")>
    <CustomEditor(CustomEditors.QualityLevelEditor),
     CustomConverter(CustomConverters.QualityLevelConverter)>
    Public ReadOnly Property QualityLevels
        Get
            Return _QualityLevels
        End Get
    End Property
    Private _QualityLevels

#End Region

#Region "Potvrzování dodávek"

    ''' <summary>
    ''' Shows the delivery-confirmation tool in the shop, per its description. It sits on key
    ''' 8110009, directly before DeliveryConfirmationEnforce on 8110010.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazit potvrzení dodávky")>
    <Category("Potvrzování dodávek")>
    <Description("Zobrazí v eshopu nástroj pro potvrzení dodávky k zákazníkovi")>
    Public Property DeliveryConfirmationShow As Boolean
        Get
            Return GetValueBoolean(8110009)
        End Get
        Set(value As Boolean)
            ' Only the visibility flag is written. The enforcement flag on 8110010 keeps its own
            ' stored value whatever is set here.
            SetValueBoolean(8110009, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, when on, an order cannot be created until the customer has confirmed
    ''' delivery. DeliveryConfirmationStartDate and DeliveryNotesConfirmationIgnoredDaysCount refine
    ''' when that applies. Nothing in this class ties it to DeliveryConfirmationShow, so both
    ''' combinations of the two flags can be stored.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Vynutit potvrzení dodávky")>
    <Category("Potvrzování dodávek")>
    <Description("Vynutí od zákazníka potvrzení dodávky (bez potvrzení dodávky nepovolí vytvoření objednávky)")>
    Public Property DeliveryConfirmationEnforce As Boolean
        Get
            Return GetValueBoolean(8110010)
        End Get
        Set(value As Boolean)
            ' Writes only the enforcement flag. The start date and the day count below are left
            ' untouched.
            SetValueBoolean(8110010, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, the date after which deliveries must be confirmed. It takes effect when
    ''' the enforce option is on.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Počáteční datum")>
    <Category("Potvrzování dodávek")>
    <Description("Počáteční datum, po kterém musí být dodávky potvrzovány (platí v případě zapnuté volby vynutit potvrzení dodávky)")>
    Public Property DeliveryConfirmationStartDate As Date
        Get
            ' Nothing for a Date is 1 January of year 1 at midnight. It is the base that the
            ' default below is built from.
            Dim [Default] As Date = Nothing
            ' Year 1 plus 2014 years gives 1 January 2015 at 00:00. This is returned only when no
            ' start date has been stored for the key.
            [Default] = [Default].AddYears(2014)
            Return GetValueDate(8110011, [Default])
        End Get
        Set(value As Date)
            ' Stores whatever Date is passed, including one earlier than the computed 2015
            ' default. No range check is made here.
            SetValueDate(8110011, value)
        End Set
    End Property

    ''' <summary>
    ''' Maximum number of days delivery notes may stay unconfirmed. The value is a plain Integer
    ''' with no range check, so a negative number would be stored as given.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Maximální počet dní, kdy mohou dodací listy zůstat nepotvrzené")>
    <Category("Potvrzování dodávek")>
    <Description("")>
    Public Property DeliveryNotesConfirmationIgnoredDaysCount As Integer
        Get
            ' 0 when nothing is stored for the branch.
            Return GetValueInteger(8110917, 0)
        End Get
        Set(value As Integer)
            SetValueInteger(8110917, value)
        End Set
    End Property

#End Region

#Region "Vratky"

    ''' <summary>
    ''' Maximum number of days after buying goods within which a return can still be created. This
    ''' class gives the unset value 0 no special meaning of its own; it is simply the number
    ''' returned.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Maximální počet dní, pro vytvoření vratky od nákupu zboží")>
    <Category("Vratky")>
    <Description("")>
    Public Property ProductReturnMaximumDaysToCreate As Integer
        Get
            ' 0 when unset.
            Return GetValueInteger(8111024, 0)
        End Get
        Set(value As Integer)
            SetValueInteger(8111024, value)
        End Set
    End Property

#End Region

#Region "Regionální nastavení"

    ''' <summary>
    ''' Offset in hours from the server's clock. For example, a stored 2 read against a server time
    ''' of 10:00 corresponds to 12:00, and a stored -1 to 09:00, wherever a reader adds it to server
    ''' time.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Časový posun vzhledem k nastavení serveru (v hodinách)")>
    <Category("Regionální nastavení")>
    <Description("")>
    Public Property TimeShift As Integer
        Get
            ' Whole hours only, and may be negative. 0 when unset.
            Return GetValueInteger(8110757, 0)
        End Get
        Set(value As Integer)
            SetValueInteger(8110757, value)
        End Set
    End Property

    ''' <summary>
    ''' Turns on a multilingual response for registration. The getter passes only the key, like the
    ''' other flags in this class that give no default argument.
    ''' </summary>
    <Browsable(True),
ConfigurableByBranch()>
    <DisplayName("Zapnout multijazyčnou odpověď pro registraci")>
    <Category("Regionální nastavení")>
    <Description("")>
    Public Property EnabledMultilanguageRegistrationResponse As Boolean
        Get
            Return GetValueBoolean(8110512)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110512, value)
        End Set
    End Property

#End Region

#Region "Informační služby"

    ''' <summary>
    ''' Mail settings for the informational services category, opened as an expandable node rather
    ''' than edited as a single value.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <DisplayName("Email")>
    <Category("Informační služby")>
    <Description("")>
    Public ReadOnly Property Email As EshopV9Email
        Get
            ' Mail settings live in their own nested configuration obtained through Inherit(Me).
            Return Configuration(Of EshopV9Email).Inherit(Me)
        End Get
    End Property

#End Region

#Region "Košík a objednávka"

    ''' <summary>
    ''' Text shown under the transport choices in the basket. LocalizedStringEditor edits it and
    ''' LocalizedStringConverter displays it. The value is a SortedList keyed by Languages, the same
    ''' enum DefaultLanguage uses.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovaný text pod výběrem doprav v košíku")>
    <Category("Košík a objednávka")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor),
     CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property TransportGroupDescriptionInfo As SortedList(Of Languages, String)
        Get
            ' One text per language, keyed by Languages in a sorted list.
            Return GetValueLocalizedString(8111021)
        End Get
        Set(value As SortedList(Of Languages, String))
            ' The whole per-language list is written back, not a single entry.
            SetValueLocalizedString(8111021, value)
        End Set
    End Property

    ''' <summary>
    ''' Offers the customer a choice of order priority in the basket. The flag is read without a
    ''' default argument.
    ''' </summary>
    <Browsable(True),
ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost výběru priority objednávky.")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowOrderPriorityInBasket As Boolean
        Get
            Return GetValueBoolean(8110973)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110973, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the product weight in the basket. Its key, 8111031, lies next to the bank-details flag
    ''' on 8111032 but is unrelated to it.
    ''' </summary>
    <Browsable(True),
ConfigurableByBranch()>
    <DisplayName("Zobrazit váhu produktu v košíku.")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowProductWeightInBasket As Boolean
        Get
            Return GetValueBoolean(8111031)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111031, value)
        End Set
    End Property

    ''' <summary>
    ''' Offers a choice of the processing date for the order form.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost výběru datumu zpracování objednávky.")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property OrderFormShowRequiredProcessingDate As Boolean
        Get
            Return GetValueBoolean(8110966)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110966, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the quick-add items (data import/export) in the basket. Its default of True is passed
    ''' explicitly in the getter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit v košíku rychlé položky k přidání (import/export dat)")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property BasketShowImportExport As Boolean
        Get
            ' On by default when unset, unlike most flags in this group.
            Return GetValueBoolean(8110948, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110948, value)
        End Set
    End Property

    ''' <summary>
    ''' Placeholder text for the order note field, edited with the long-string list editor. Getter
    ''' and setter must both stay on the NString pair; mixing GetValueNString with SetValueString
    ''' would read and write through different accessors.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zástupný text v poznámce")>
    <Category("Košík a objednávka")>
    <Description("")>
    <CustomEditor(CustomEditors.ValueLongStringListEditor),
     CustomConverter(CustomConverters.ValueLongStringListConverter)>
    Public Property OrderNotePlaceholderText As String
        Get
            ' Empty string when unset. Stored with the NString accessors, as are the long script
            ' settings.
            Return GetValueNString(8110525, "")
        End Get
        Set(value As String)
            SetValueNString(8110525, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, when an order is created, an item is split among the suppliers that can
    ''' deliver it, where needed. AutoSplitOrderItemsWoGPC on the next key, 8110041, widens this to
    ''' suppliers without a global price policy.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Rozdělit položku mezi dodavatele")>
    <Category("Košík a objednávka")>
    <Description("Při vytváření objednávky v systému rozdělit položku mezi dostupné dodavatele dané položky pokud je to potřeba")>
    Public Property AutoSplitOrderItems As Boolean
        Get
            Return GetValueBoolean(8110040)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110040, value)
        End Set
    End Property

    ''' <summary>
    ''' Colours the availability state of items in the basket.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit barevně stav dostupnosti položek")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property AreStockStatesInBasketDisplayed As Boolean
        Get
            Return GetValueBoolean(8110754)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110754, value)
        End Set
    End Property

    ''' <summary>
    ''' Writes the chosen transport into the order note.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zapsat vybranou dopravu do poznámky k objednávce")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property CopyTransportTypeToOrderNote As Boolean
        Get
            Return GetValueBoolean(8110768)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110768, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the option to enter the customer's own order number.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit volbu vlastního čísla objednávky")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowCustomOrderNumber As Boolean
        Get
            Return GetValueBoolean(8110630)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110630, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows items held on other stocks as available for delivery in the basket.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit v košíku položky na ostatních skladech jako k dodání")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowProductsOnOtherStocksAsAvailableForDeliveryInBasket As Boolean
        Get
            Return GetValueBoolean(8110818)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110818, value)
        End Set
    End Property

    ''' <summary>
    ''' Offers creating a price quote.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost vytvoření cenové nabídky")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowPriceOffer As Boolean
        Get
            ' On by default when unset.
            Return GetValueBoolean(8110891, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110891, value)
        End Set
    End Property

    ''' <summary>
    ''' XSLT template for the text of the page confirming that an order was received. It is edited
    ''' as localizable XML through XMLEditorLocalizable.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("XSLT šablona pro text stránky s potvrzením o přijetí objednávky")>
    <Category("Košík a objednávka")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property OrderConfirmationPageXSLT As Config.HTMLPage
        Get
            ' The template is stored per branch by passing IDBranch explicitly, so every branch
            ' keeps its own template under the same key.
            Return GetValueHTML(8110760, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            SetValueHTML(8110760, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' XSLT template for the text of the order-received confirmation email. It is the email
    ''' counterpart of OrderConfirmationPageXSLT and is stored under its own key, so the two
    ''' templates can differ.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("XSLT šablona pro text emailu s potvrzením o přijetí objednávky")>
    <Category("Košík a objednávka")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property OrderConfirmationEmailXSLT As Config.HTMLPage
        Get
            ' Per-branch template via IDBranch, separate from the page template above by its key.
            Return GetValueHTML(8110761, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            SetValueHTML(8110761, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' XSLT template for the email confirming that a payment was received through the payment
    ''' gateway. Like the other templates, it is edited through XMLEditorLocalizable.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("XSLT šablona pro text emailu s potvrzením o přijetí platby přes platební bránu")>
    <Category("Košík a objednávka")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property PaymentGatewayConfirmationEmailXSLT As Config.HTMLPage
        Get
            ' Per-branch template, read and written with IDBranch like the other XSLT settings.
            Return GetValueHTML(8110826, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            SetValueHTML(8110826, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' Automatically inserts the service cards of charged transports into the order.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vkládat automaticky službové karty zpoplatněných doprav do objednávky")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property InsertDeliveryPaymentServiceProductsToOrder As Boolean
        Get
            ' On by default when unset.
            Return GetValueBoolean(8110750, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110750, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, splits an item among the available suppliers even when they have no
    ''' global price policy set. It is stored separately from AutoSplitOrderItems, so either flag
    ''' can be on alone.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Rozdělit položku mezi dodavatele (i bez GP)")>
    <Category("Košík a objednávka")>
    <Description("Rozdělit položku mezi dostupné dodavatele i pokud nemají nastavenu globální cenovou politiku")>
    Public Property AutoSplitOrderItemsWoGPC As Boolean
        Get
            Return GetValueBoolean(8110041)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110041, value)
        End Set
    End Property

    ''' <summary>
    ''' Whether goods with 0 pieces in stock can be added to the basket. It is stored apart from the
    ''' similar flag on 8111016, and this class does not combine the two.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Lze zboží, které není skladem (když je 0 kusů) přidat do košíku")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property AreOutOfStockProductsInsertableToBasket As Boolean
        Get
            ' No default argument is passed here, while the related flag below passes True
            ' explicitly.
            Return GetValueBoolean(8110501)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110501, value)
        End Set
    End Property

    ''' <summary>
    ''' Whether goods not in stock can be added to the basket. The next property,
    ''' CheckIsOutOfStockIncludeDistributiveStocks, names this setting in its label as the one it
    ''' extends.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Lze přidávat zboží, které není skladem do košíku")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property AreOutOfStockStrictProductsInsertableToBasket As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8111016, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111016, value)
        End Set
    End Property

    ''' <summary>
    ''' Includes distribution stocks in the out-of-stock check of the previous setting. It is read
    ''' without a default argument.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zahrnout distribuční sklady (Lze přidávat zboží, které není skladem do košíku)")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property CheckIsOutOfStockIncludeDistributiveStocks As Boolean
        Get
            Return GetValueBoolean(8111030)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111030, value)
        End Set
    End Property

    ''' <summary>
    ''' Lists the items the customer bought last in the basket. MaxLastOrderProductsCount caps how
    ''' many are listed.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit v košíku poslední zakoupené položky")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowLastBoughtProductsInBasket As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110502, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110502, value)
        End Set
    End Property

    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Maximální počet zobrazených posledních zakoupených položek v košíku")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property MaxLastOrderProductsCount As Integer
        Get
            ' A branch that never stored a cap reads 10.
            Return GetValueInteger(8110716, 10)
        End Get
        Set(value As Integer)
            ' The cap is stored as given. A 0 or a negative number is not rejected here.
            SetValueInteger(8110716, value)
        End Set
    End Property

    ''' <summary>
    ''' Maximum number of discount codes usable in one order. ShowPromoCodes on 8110921 is the flag
    ''' that shows the code entry.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Maximální počet slevových kódů, které je možné použít v objednávce")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property MaxPromoCodesInOrderCount As Integer
        Get
            ' -1 is returned when nothing is stored, which keeps "not configured" apart from an
            ' explicit 0.
            Return GetValueInteger(8110964, -1)
        End Get
        Set(value As Integer)
            ' Writing -1 stores the same number an unset key returns, so after that write the
            ' stored value cannot be told apart from "not configured" by reading it.
            SetValueInteger(8110964, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the option, in the order, to order goods that are not in stock.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit v objednávce volbu pro objednání zboží, které není skladem")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property IsOrderProductsNotOnStockShow As Boolean
        Get
            Return GetValueBoolean(8110526)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110526, value)
        End Set
    End Property

    ''' <summary>
    ''' Prefers ordering items that are not in stock. It is the preference companion to the
    ''' visibility flag on 8110526.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Preferovat objednávání položek, které nejsou skladem")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property IsPreferredOrderProductsNotOnStock As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110527, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110527, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, offers the delivery note itself as a document option in the shop.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit dodací list")>
    <Category("Košík a objednávka")>
    <Description("Zobrazit v eshopu možnost dodací list jako možnost samotného dokladu")>
    Public Property IsDeliveryNotePaymentEnabled As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110529, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110529, value)
        End Set
    End Property


    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit slevové kódy")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowPromoCodes As Boolean
        Get
            ' The explicit False makes the unset result visible here instead of relying on the
            ' accessor's own default.
            Return GetValueBoolean(8110921, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110921, value)
        End Set
    End Property

    ''' <summary>
    ''' Offers a switch to retail prices in the basket.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit v košíku možnost přepnout na maloobchodní ceny")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowToogleToRetailPricesInBasket As Boolean
        Get
            Return GetValueBoolean(8110974, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110974, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows delivery times in the basket. It is separate from DeliveryTimesAppearance and
    ''' DeliveryTimeViews, which control how those times look.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit v košíku dodací časy")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowDeliveryTimeInBasket As Boolean
        Get
            Return GetValueBoolean(8110998, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110998, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a progress bar toward free shipping. Its label is English while most labels in this
    ''' category are Czech.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Show the Free Shipping progress bar")>
    <Category("Košík a objednávka")>
    <Description("")>
    Public Property ShowProgressBarBeforeFreeShipping As Boolean
        Get
            Return GetValueBoolean(8111025, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111025, value)
        End Set
    End Property

#End Region

#Region "Nepřiřazeno"

    ''' <summary>
    ''' Shows on products the bonus points that can be earned.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit u produktů bonusové body k získání")>
    <Category("Nepřiřazeno")>
    <Description("")>
    Public Property ProductPointEnabled As Boolean
        Get
            Return GetValueBoolean(8110962, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110962, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, True shows bonus points as a point value and False as a money value. An
    ''' unset key reads False, so a new branch shows money values.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit bonusové body v bodovém vyjádření")>
    <Category("Nepřiřazeno")>
    <Description("ANO - Bodová hodnota, NE - Peněžní hodnota")>
    Public Property ProductPointShowInPoints As Boolean
        Get
            Return GetValueBoolean(8110963, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110963, value)
        End Set
    End Property
#End Region


#Region "Vyhledávání a zobrazení výsledků"

    ''' <summary>
    ''' Shows replacements in product results. It is read without a default argument.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit náhrady ve výsledku produktů")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowProductWithReplacements As Boolean
        Get
            Return GetValueBoolean(8111013)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111013, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows items that have no active supplier and so cannot be delivered.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit položky bez aktivního dodavatale (které nelze dodat)")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowProductsWithoutActiveSuppliers As Boolean
        Get
            Return GetValueBoolean(8110521)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110521, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the product-inquiry form.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazení formuláře - dotaz na produkt")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowNotFoundForm As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110511, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110511, value)
        End Set
    End Property
    ''' <summary>
    ''' Default product view. Its Category is "Nepřiřazeno", so the grid lists it under that group,
    ''' not beside the search settings it is placed among. Per its description, CompareTiles must
    ''' not be chosen here, and nothing in the setter rejects that mode.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Defaultní zobrazení produktů")>
    <Category("Nepřiřazeno")>
    <Description("Defaultní zobrazení produktů - Pozor nelze využít CompareTiles !!!")>
    Public Property DefaultProductViewMode As Ixleza.ERP.Entities.CatalogResult.ViewModes
        Get
            ' The enum is stored as its numeric value. The Integer returned here is converted to
            ' ViewModes implicitly, which compiles only with Option Strict Off. Renumbering enum
            ' members changes what already stored values mean. 0 is returned when nothing is
            ' stored.
            Return GetValueInteger(8110692, 0)
        End Get
        Set(value As Ixleza.ERP.Entities.CatalogResult.ViewModes)
            ' The enum widens to Integer, so the stored number is the member's underlying value.
            SetValueInteger(8110692, value)
        End Set
    End Property

    ''' <summary>
    ''' Starts product lists filtered to items in stock. RememberCustomersOnStockOnlyFilter decides
    ''' whether a customer's own choice is kept over this start value.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Výchozí zobrazení produktů pouze skladem")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property DefaultProductOnStockOnly As Boolean
        Get
            Return GetValueBoolean(8110506, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110506, value)
        End Set
    End Property

    ''' <summary>
    ''' Default product sorting. EnumDescConverter presents the Sorting members in the grid, and the
    ''' Description string spells out their numbers. Setting PriceDesc stores 7, which reads back as
    ''' PriceDesc.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Výchozí zobrazení řazení produktů")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description(" _NA = -1, Default = 0, Code = 1, Manufacturer = 2, Name = 3, OnStock = 4, OnStockPriceAsc = 5, PriceAsc = 6, PriceDesc = 7")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property DefaultProductSorting As Ixleza.ERP.Entities.CatalogResult.Sorting
        Get
            ' Stored as the integer value of the enum. Per the list in the description, the unset
            ' default 0 is Default and -1 is _NA. The numbers there must stay in step with the
            ' enum if its members change.
            Return GetValueInteger(8110507, 0)
        End Get
        Set(value As Ixleza.ERP.Entities.CatalogResult.Sorting)
            ' The enum widens to Integer for storage, so any member, including _NA (-1), is
            ' written as is.
            SetValueInteger(8110507, value)
        End Set
    End Property

    ''' <summary>
    ''' Default source for searches by VIN, shown through EnumDescConverter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Výchozí zdroj hledání podle VIN")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property DefaultVINSearchSource As Ixleza.ERP.Entities.Search.VINSearchSources
        Get
            ' Stored as the enum's integer value. An unset key returns 1, not 0, so the default is
            ' whichever VINSearchSources member has value 1.
            Return GetValueInteger(8110809, 1)
        End Get
        Set(value As Ixleza.ERP.Entities.Search.VINSearchSources)
            SetValueInteger(8110809, value)
        End Set
    End Property
    ''' <summary>
    ''' Default search mode for searches by code.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Výchozí způsob hledání podle kódu")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property DefaultSearchType As Ixleza.ERP.Ecommerce.SearchModeNumbers
        Get
            ' Integer-backed enum setting. An unset key yields the SearchModeNumbers member with
            ' value 0.
            Return GetValueInteger(8110072, 0)
        End Get
        Set(value As Ixleza.ERP.Ecommerce.SearchModeNumbers)
            SetValueInteger(8110072, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the price with VAT as the preferred price.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit cenu s dph jako preferovanou")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property IsPriceWithVatPreffered As Boolean
        Get
            Return GetValueBoolean(8110523)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110523, value)
        End Set
    End Property

    ''' <summary>
    ''' Maximum number of products shown directly in a universal-parts category.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Maximální počet přímo zobrazených produktů v kategorii univerzálních dílů ")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property UniversalPartsMaxDirectlyShownProductsInFolderLimit As Integer
        Get
            ' 100 is the limit returned when nothing is stored.
            Return GetValueInteger(8110629, 100)
        End Get
        Set(value As Integer)
            SetValueInteger(8110629, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the customer's discount. Keys 8110024 to 8110028 run through ViewDiscount, ViewOrders,
    ''' ViewInvoices, ViewSellInfo and ViewBonusInfo, each stored independently.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat slevu zákazníka")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ViewDiscount As Boolean
        Get
            Return GetValueBoolean(8110024)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110024, value)
        End Set
    End Property

    ''' <summary>
    ''' In the product detail, shows only the replacements that are in stock.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat v detailu produktu pouze náhrady, které jsou skladem")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowProductDetailOnStockOnlyReplacements As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110759, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110759, value)
        End Set
    End Property

    ''' <summary>
    ''' Ranks first the products whose code starts with the search phrase. With the phrase "AB1", a
    ''' code such as "AB123" starts with it and "XAB1" does not.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Předřadit produkty při vyhledávání, jejich kód začína na hledanou frázi")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property PreferProductsWithCodeStartingAtSearchedPhrase As Boolean
        Get
            Return GetValueBoolean(8110824, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110824, value)
        End Set
    End Property

    ''' <summary>
    ''' Lets group priority take precedence over the supplier's stock state when products are
    ''' sorted.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Dát při řazení produktů skupinové prioritě přednost před stavem dodavatelského skladu")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property GroupPriorityTakePrecedenceOverDistributionStockStateInSorting As Boolean
        Get
            Return GetValueBoolean(8110828, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110828, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the type of number in search results.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat typ čísla ve výsledcích hledání")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property IsNumberTypeInSearchResultVisible As Boolean
        Get
            Return GetValueBoolean(8110828, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110828, value)
        End Set
    End Property

    ''' <summary>
    ''' Keeps the sort order the customer chose. DefaultProductSorting gives the order used when
    ''' nothing is kept.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zapamatovat si typ řazení zvolený zákazníkem")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property RememberCustomersProductSortMethod As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110829, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110829, value)
        End Set
    End Property

    ''' <summary>
    ''' Keeps the customer's in-stock-only filter choice.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zapamatovat si zvolení filtrace pouze skladem zákazníkem")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property RememberCustomersOnStockOnlyFilter As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110889, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110889, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a button in the product list that displays replacements.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat v seznamu produktů tlačítko pro zobrazení náhrad")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowButtonForDisplayReplacementsInProductList As Boolean
        Get
            Return GetValueBoolean(8110836, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110836, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows system replacements, one of three independent replacement sources. Nothing here
    ''' prevents all three from being switched off together.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat systémové náhrady")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowSystemReplacements As Boolean
        Get
            ' The three replacement-source flags sit on consecutive keys 8110881 to 8110883 and
            ' all default to True.
            Return GetValueBoolean(8110881, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110881, value)
        End Set
    End Property
    ''' <summary>
    ''' Shows TecDoc replacements, the second of the three replacement-source flags.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazovat TecDoc náhrady")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowTecDocReplacements As Boolean
        Get
            Return GetValueBoolean(8110882, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110882, value)
        End Set
    End Property
    ''' <summary>
    ''' Shows the combined system and TecDoc replacements, the last of the three flags.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazovat kombinované systém / TecDoc náhrady")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowSystemTecDocReplacements As Boolean
        Get
            Return GetValueBoolean(8110883, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110883, value)
        End Set
    End Property


    ''' <summary>
    ''' Puts products marked with a flag first when sorting.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Preferovat v řazení produkty označené vlaječkou")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property AreFlaggedProductsOnTop As Boolean
        Get
            Return GetValueBoolean(8110945, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110945, value)
        End Set
    End Property

    ''' <summary>
    ''' Searches OE numbers by "starts with" the phrase.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Hledat OE čísla podle hledané fráze začína na")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property SearchForOEWithStartsWith As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110950, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110950, value)
        End Set
    End Property

    ''' <summary>
    ''' Licence-plate management also shows the data created under the headquarters.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Správa SPZ - zobrazit včetně dat vytvořených pod hlavním sídlem")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ShowLicensePlatesIncludeHeadquaters As Boolean
        Get
            Return GetValueBoolean(8110953, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110953, value)
        End Set
    End Property

    ''' <summary>
    ''' Watermark text for product images. It uses the plain String accessors, unlike the
    ''' NString-backed note and script settings.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Text vodoznaku na produktových obrázcích")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property ProductImagesWatermarkText As String
        Get
            ' Empty string when unset.
            Return GetValueString(8110956, "")
        End Get
        Set(value As String)
            SetValueString(8110956, value)
        End Set
    End Property

    ''' <summary>
    ''' Look of the delivery times. Like the XSLT templates, it is edited through
    ''' XMLEditorLocalizable.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vzhled dodacích časů")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property DeliveryTimesAppearance As HTMLPage
        Get
            ' Held as an HTMLPage and keyed by branch through IDBranch as well as by the key.
            Return GetValueHTML(8110999, IDBranch)
        End Get
        Set(value As HTMLPage)
            SetValueHTML(8110999, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' Stocks allowed to be shown. Its label is English, and it is edited with the localizable XML
    ''' editor like the templates.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Stocks allowed to show")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property AllowedStocksToShow As HTMLPage
        Get
            ' Stored as an HTMLPage per branch like the templates, although the setting names
            ' stocks.
            Return GetValueHTML(8111027, IDBranch)
        End Get
        Set(value As HTMLPage)
            SetValueHTML(8111027, value, IDBranch)
        End Set
    End Property


    ''' <summary>
    ''' Allows the old price of a promotion to be shown. An unset key reads False.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Promotion old price allowed to show")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property AllowedToShowPromotionOldPrice As Boolean
        Get
            Return GetValueBoolean(8111028, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111028, value)
        End Set
    End Property

    ''' <summary>
    ''' When product groups are hidden by branch, uses the customer's branch instead of the eshop's
    ''' branch.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Použít pro skrývání skupin produktů podle střediska středisko zákazníka místo střediska eshopu")>
    <Category("Vyhledávání a zobrazení výsledků")>
    <Description("")>
    Public Property UseCustomerBranchForProductGroupsHiding As Boolean
        Get
            Return GetValueBoolean(8110977, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110977, value)
        End Set
    End Property

#End Region

#Region "Nastavení zobrazování uzavírek doprav k zákazníkovi"

    ''' <summary>
    ''' Shows a countdown of the time left until the route from the branch to the customer closes.
    ''' The title and tooltip texts follow on keys 8110971 and 8110972.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit odpočet")>
    <Category("Nastavení zobrazování uzavírek doprav k zákazníkovi")>
    <Description("Zobrazit odpočet času, který zbývá do uzavření trasy z pobočky k zákazníkovi.")>
    Public Property ShowCountdownBranchToUserRouteDeadline As Boolean
        Get
            Return GetValueBoolean(8110970)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110970, value)
        End Set
    End Property

    ''' <summary>
    ''' Text shown before the countdown. The description's example "TITLE_TEXT --:--:--" gives the
    ''' layout: the text, a space, then hours, minutes and seconds.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovaný text před časem")>
    <Category("Nastavení zobrazování uzavírek doprav k zákazníkovi")>
    <Description("Např. TITLE_TEXT --:--:--")>
    Public Property CountdownBranchToUserRouteDeadlineTitle As String
        Get
            ' Empty string when unset. Per the description the text is shown before the countdown
            ' time.
            Return GetValueString(8110971, "")
        End Get
        Set(value As String)
            SetValueString(8110971, value)
        End Set
    End Property

    ''' <summary>
    ''' Tooltip text shown on hover over the countdown. The description gives a sample wording.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovaný text v tooltipu po najetí")>
    <Category("Nastavení zobrazování uzavírek doprav k zákazníkovi")>
    <Description("Např. Čas, který zbývá do uzavření trasy z pobočky k zákazníkovi.")>
    Public Property CountdownBranchToUserRouteDeadlineTooltip As String
        Get
            ' Empty when unset. An empty string stored explicitly reads back the same as no value
            ' at all.
            Return GetValueString(8110972, "")
        End Get
        Set(value As String)
            SetValueString(8110972, value)
        End Set
    End Property

#End Region

#Region "Optimalizace výkonu"

    ''' <summary>
    ''' Removes products with group archiving from search results. The four filters in this group
    ''' use keys 8110907 to 8110910 and are stored independently.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vyřadit produkty se skupinovou archivací z výsledků hledání")>
    <Category("Optimalizace výkonu")>
    <Description("")>
    Public Property RemoveProductsWithGroupArchivation As Boolean
        Get
            ' This filter defaults to True, while the other three result filters in this region
            ' default to False.
            Return GetValueBoolean(8110907, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110907, value)
        End Set
    End Property

    ''' <summary>
    ''' Removes products with product archiving from search results.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vyřadit produkty s produktovou archivací z výsledků hledání")>
    <Category("Optimalizace výkonu")>
    <Description("")>
    Public Property RemoveProductsWithProductArchivation As Boolean
        Get
            Return GetValueBoolean(8110908, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110908, value)
        End Set
    End Property

    ''' <summary>
    ''' Removes suppliers hidden on the eshop from search results.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vyřadit dodavatele skryté na eshopu z výsledků hledání")>
    <Category("Optimalizace výkonu")>
    <Description("")>
    Public Property RemoveSuppliersHiddenOnEshop As Boolean
        Get
            Return GetValueBoolean(8110909, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110909, value)
        End Set
    End Property

    ''' <summary>
    ''' Removes archived suppliers from search results.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vyřadit archivované dodavatele z výsledků hledání")>
    <Category("Optimalizace výkonu")>
    <Description("")>
    Public Property RemoveArchivedSuppliers As Boolean
        Get
            Return GetValueBoolean(8110910, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110910, value)
        End Set
    End Property

#End Region

#Region "Uživatelské prostředí"

    ''' <summary>
    ''' Placement of the product comparison bar, presented through EnumDescConverter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Umístění srovnávače produktů")>
    <Category("Uživatelské prostředí")>
    <Description("Umístění srovnávače produktů")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property ProductCompareBarPosition As ProductCompareBarPosition
        Get
            ' Enum stored as an integer under key 1 with an unset default of 1.
            Return GetValueInteger(1, 1)
        End Get
        Set(value As ProductCompareBarPosition)
            ' Writes to the same key, 1, that the getter reads. Changing the number in only one of
            ' the two would split the setting.
            SetValueInteger(1, value)
        End Set
    End Property

    ''' <summary>
    ''' Name of the eshop, per its description shown in the browser's title bar. Its key is the
    ''' named constant SettingsCodes.Eshop_Name rather than a literal number.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Název eshopu")>
    <Category("Uživatelské prostředí")>
    <Description(" Název eshopu, zobrazovaný v záhlaví prohlížeče")>
    Public Property EshopName As String
        Get
            ' Empty string when unset.
            Return GetValueString(SettingsCodes.Eshop_Name, "")
        End Get
        Set(value As String)
            SetValueString(SettingsCodes.Eshop_Name, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows favourite TecDoc manufacturers in the quick vehicle-selection wizard.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit oblíbené výrobce z TecDocu v průvodci rychlým výběrem vozidla")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property AreFavouriteTecDocManufacturerShowInSelectVehicleWizard As Boolean
        Get
            Return GetValueBoolean(8111011)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111011, value)
        End Set
    End Property

    ''' <summary>
    ''' Offers an export of invoices to CSV. It is read without a default argument.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost exportu faktur do CSV pro APSi")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowExportInvoiceToCSVforApsi As Boolean
        Get
            Return GetValueBoolean(8110912)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110912, value)
        End Set
    End Property
#End Region

#Region "Nepřiřazeno"

    ''' <summary>
    ''' Default language of the eshop, edited through LanguagePropertyEditor. The Languages enum
    ''' stored here also keys the per-language text of TransportGroupDescriptionInfo.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     CustomEditor(CustomEditors.LanguagePropertyEditor),
     CustomConverter(CustomConverters.LanguagePropertyConverter)>
    <DisplayName("Defaultní jazyk eshopu")>
    <Category("Nepřiřazeno")>
    <Description("Defaultní jazyk eshopu")>
    Public Property DefaultLanguage As Languages
        Get
            ' The language is stored as the numeric value of Languages. The unset default 0 is
            ' whatever member carries that value.
            Return GetValueInteger(8110684, 0)
        End Get
        Set(value As Languages)
            ' The enum widens to Integer, so the stored number is the member's underlying value.
            SetValueInteger(8110684, value)
        End Set
    End Property

    ''' <summary>
    ''' Lets the user save a preferred language, per its description. DefaultLanguage is the value
    ''' in place when nothing is saved.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Ukládat preferovaný jazyk eshopu")>
    <Category("Nepřiřazeno")>
    <Description("Umožní uložit uživateli jeho preferovaný jazyk")>
    Public Property SaveCustomerPrefferdLanguage As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110685, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110685, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows distribution stocks. Its key is the named constant
    ''' SettingsCodes.Eshop_Stocks_ViewDistrubutionStocks, used unchanged in getter and setter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit distribuční sklady")>
    <Category("Nepřiřazeno")>
    <Description("Zobrazí distribuční sklady")>
    Public Property AreDistributionStocksDisplayed As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(SettingsCodes.Eshop_Stocks_ViewDistrubutionStocks, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(SettingsCodes.Eshop_Stocks_ViewDistrubutionStocks, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows only the stock assigned to the user. The getter passes no default argument.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazit pouze přidělený sklad uživatele")>
    <Category("Nepřiřazeno")>
    <Description("Zobrazí pouze přidělený skald uživatele")>
    Public Property IsCustomersBranchStocksDisplayedOnly As Boolean
        Get
            ' 6009090330 is larger than Int32.MaxValue (2,147,483,647), so Visual Basic types this
            ' literal as Long. Getter and setter must keep passing the same Long value.
            Return GetValueBoolean(6009090330)
        End Get
        Set(value As Boolean)
            SetValueBoolean(6009090330, value)
        End Set
    End Property

    ''' <summary>
    ''' Lets the user view delivery notes.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit dodací listy")>
    <Category("Nepřiřazeno")>
    <Description("Umožní uživateli zobrazit dodací listy")>
    Public Property DeliveryNotesViewEnabled As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110686, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110686, value)
        End Set
    End Property

    ''' <summary>
    ''' Lets the user view files to download. It sits on the key after DeliveryNotesViewEnabled, and
    ''' the two are stored independently.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit soubory ke stažení")>
    <Category("Nepřiřazeno")>
    <Description("Umožní uživateli zobrazit soubory ke stažení")>
    Public Property DownloadsViewEnabled As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110687, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110687, value)
        End Set
    End Property

    ''' <summary>
    ''' Prefers TecDoc images, per its description.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Preferovat obrázky z TecDoc")>
    <Category("Nepřiřazeno")>
    <Description("Jsou preferovány obrázky z TecDoc")>
    Public Property AreProductCrossImagesPreffered As Boolean
        Get
            ' The three TecDoc preference flags use consecutive keys 8110688 to 8110690, all True
            ' when unset.
            Return GetValueBoolean(8110688, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110688, value)
        End Set
    End Property

    ''' <summary>
    ''' Prefers TecDoc information.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Preferovat informace z TecDoc")>
    <Category("Nepřiřazeno")>
    <Description("Jsou preferovány informace z TecDoc")>
    Public Property AreProductCrossInformationsPreffered As Boolean
        Get
            Return GetValueBoolean(8110689, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110689, value)
        End Set
    End Property

    ''' <summary>
    ''' Prefers TecDoc attributes. It is the last of the three preference flags.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Preferovat atributy z TecDoc")>
    <Category("Nepřiřazeno")>
    <Description("Jsou preferovány atributy z TecDoc")>
    Public Property AreProductCrossAttributesPreffered As Boolean
        Get
            Return GetValueBoolean(8110690, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110690, value)
        End Set
    End Property

    ''' <summary>
    ''' Uses further TecDoc numbers.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit další TecDoc čísla")>
    <Category("Nepřiřazeno")>
    <Description("Další tecdoc čísla jsou použity")>
    Public Property AreOtherTecDocNumbersUsed As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110691, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110691, value)
        End Set
    End Property

    ''' <summary>
    ''' Uses further TecDoc numbers only when no product was found. It defaults to False, while the
    ''' general flag on 8110691 defaults to True.
    ''' </summary>
    <Browsable(True),
ConfigurableByBranch()>
    <DisplayName("Zobrazit další TecDoc čísla pokud nebyl nalezen žádný produkt")>
    <Category("Nepřiřazeno")>
    <Description("Další tecdoc čísla jsou použity")>
    Public Property AreOtherTecDocNumbersUsedWhenThereIsNoProduct As Boolean
        Get
            Return GetValueBoolean(8110814, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110814, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the purchase price first.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Nákupní cena je preferovaná")>
    <Category("Nepřiřazeno")>
    <Description("Zobrazit nákupní cenu jako první")>
    Public Property IsPurchasePricePriorizedToDisplay As Boolean
        Get
            Return GetValueBoolean(8110693, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110693, value)
        End Set
    End Property

    ''' <summary>
    ''' Maximum level of replacements. It is a plain Integer with no bounds check in the setter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Maximální level náhrad")>
    <Category("Nepřiřazeno")>
    <Description("Maximální level náhrad")>
    Public Property SystemReplacementsMaxLevel As Integer
        Get
            ' 0 when unset.
            Return GetValueInteger(8110694, 0)
        End Get
        Set(value As Integer)
            SetValueInteger(8110694, value)
        End Set
    End Property

    ''' <summary>
    ''' Sets the price view for registered sub-accounts ("potomky").
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Nastavit zobrazeni ceny pro registrované potomky")>
    <Category("Nepřiřazeno")>
    <Description("Nastavit zobrazeni ceny pro registrované potomky")>
    Public Property SetPriceViewTypeForRegisteringChildren As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110700, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110700, value)
        End Set
    End Property

    ''' <summary>
    ''' Lets the login be edited during registration.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Editovat Login při registraci")>
    <Category("Nepřiřazeno")>
    <Description("Editovat Login při registraci")>
    Public Property EditableLoginOnRegistration As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110701, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110701, value)
        End Set
    End Property

    ''' <summary>
    ''' Confirms registrations automatically.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Povolit automatické potvrzení registrace")>
    <Category("Nepřiřazeno")>
    <Description("Povolit automatické potvrzení registrace")>
    Public Property AutoConfirmRegistration As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110702, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110702, value)
        End Set
    End Property
    ''' <summary>
    ''' Logs the user in automatically after registration. Its key, 8110730, is separate from the
    ''' neighbouring registration flags on 8110701 and 8110702.
    ''' </summary>
    <Browsable(True),
ConfigurableByBranch()>
    <DisplayName("Povolit automatické přihlášení po registraci")>
    <Category("Nepřiřazeno")>
    <Description("")>
    Public Property AutoLoginAfterRegistration As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110730, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110730, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows reclamations (complaints) to the user.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit reklamace")>
    <Category("Nepřiřazeno")>
    <Description("Zobrazit reklamace")>
    Public Property ReclamationsViewEnabled As Boolean
        Get
            Return GetValueBoolean(8110703, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110703, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows product returns. It is placed in the "Nepřiřazeno" region, but its Category puts it
    ''' under "Vratky" in the grid, next to ProductReturnMaximumDaysToCreate.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit vratky")>
    <Category("Vratky")>
    <Description("Zobrazit vratky")>
    Public Property ProductReturnsViewEnabled As Boolean
        Get
            Return GetValueBoolean(8110704, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110704, value)
        End Set
    End Property



    ''' <summary>
    ''' Default stock.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Defaultní sklad")>
    <Category("Nepřiřazeno")>
    <Description("Defaultní sklad")>
    Public Property DefaultStockID As Integer
        Get
            ' 0 when unset. The value is a stock identifier, not a count.
            Return GetValueInteger(8110706, 0)
        End Get
        Set(value As Integer)
            SetValueInteger(8110706, value)
        End Set
    End Property

    ''' <summary>
    ''' Script placed in the page header. It is stored through the NString accessors and edited with
    ''' the long-string list editor.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Skript v hlavičce stránky")>
    <Category("Nepřiřazeno")>
    <Description("Skript v hlavičce stránky")>
    <CustomEditor(CustomEditors.ValueLongStringListEditor),
     CustomConverter(CustomConverters.ValueLongStringListConverter)>
    Public Property HeaderScripts As String
        Get
            ' Empty when unset. Read and written through the NString accessors with the
            ' long-string list editor, like BodyScripts and ConversionScripts.
            Return GetValueNString(8110707, "")
        End Get
        Set(value As String)
            SetValueNString(8110707, value)
        End Set
    End Property

    ''' <summary>
    ''' Script placed in the page body. Its key, 8110708, sits between the header and conversion
    ''' scripts.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Skript v těle stránky")>
    <Category("Nepřiřazeno")>
    <Description("Skript v těle stránky")>
    <CustomEditor(CustomEditors.ValueLongStringListEditor),
     CustomConverter(CustomConverters.ValueLongStringListConverter)>
    Public Property BodyScripts As String
        Get
            Return GetValueNString(8110708, "")
        End Get
        Set(value As String)
            SetValueNString(8110708, value)
        End Set
    End Property

    ''' <summary>
    ''' Script run on conversion (purchase), per its description.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Skript při konverzi")>
    <Category("Nepřiřazeno")>
    <Description("Skript při konverzi (nákupu)")>
    <CustomEditor(CustomEditors.ValueLongStringListEditor),
     CustomConverter(CustomConverters.ValueLongStringListConverter)>
    Public Property ConversionScripts As String
        Get
            Return GetValueNString(8110709, "")
        End Get
        Set(value As String)
            SetValueNString(8110709, value)
        End Set
    End Property

    ''' <summary>
    ''' Enables caching. An unset key reads False.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Povolit Cache")>
    <Category("Nepřiřazeno")>
    <Description("Povolit Cache")>
    Public Property CacheEnabled As Boolean
        Get
            Return GetValueBoolean(8110710, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110710, value)
        End Set
    End Property

    ''' <summary>
    ''' API URL for the direct GoPay setup.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay API URL")>
    <Category("Nepřiřazeno")>
    <Description("Gopay API URL")>
    Public Property GoPayApiUrl As String
        Get
            ' The direct GoPay settings in this group are strings defaulting to empty. They are
            ' separate from the aggregator's GoPay keys.
            Return GetValueString(8110711, "")
        End Get
        Set(value As String)
            SetValueString(8110711, value)
        End Set
    End Property

    ''' <summary>
    ''' Client ID for the direct GoPay setup.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay client ID")>
    <Category("Nepřiřazeno")>
    <Description("Gopay client ID")>
    Public Property GoPayClientID As String
        Get
            Return GetValueString(8110712, "")
        End Get
        Set(value As String)
            SetValueString(8110712, value)
        End Set
    End Property

    ''' <summary>
    ''' Client secret for the direct GoPay setup. It is read and written as a plain string, the same
    ''' way as the other credentials in this class.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay client secret")>
    <Category("Nepřiřazeno")>
    <Description("Gopay client secret")>
    Public Property GoPayClientSecret As String
        Get
            Return GetValueString(8110713, "")
        End Get
        Set(value As String)
            SetValueString(8110713, value)
        End Set
    End Property

    ''' <summary>
    ''' GoID for the direct GoPay setup.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay GO ID")>
    <Category("Nepřiřazeno")>
    <Description("Gopay GO ID")>
    Public Property GoPayGoID As String
        Get
            Return GetValueString(8110714, "")
        End Get
        Set(value As String)
            SetValueString(8110714, value)
        End Set
    End Property

    ''' <summary>
    ''' Default GoPay payment method, presented through EnumDescConverter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("GoPay výchozí způsob platby")>
    <Category("Nepřiřazeno")>
    <Description("")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property GoPayDefaultPaymentMethod As GoPayPaymentMethods
        Get
            ' The payment method is stored as the integer value of GoPayPaymentMethods. An unset
            ' key gives the member with value 0.
            Return GetValueInteger(8110890, 0)
        End Get
        Set(value As GoPayPaymentMethods)
            ' Writes the enum's numeric value. AggregatorGoPayDefaultPaymentMethod keeps its own
            ' number on 8110981.
            SetValueInteger(8110890, value)
        End Set
    End Property


    ''' <summary>
    ''' API URL for the payout service.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Payout API URL")>
    <Category("Nepřiřazeno")>
    <Description("")>
    Public Property PayoutApiUrl As String
        Get
            ' The Payout URL, key and secret use consecutive keys 8110918 to 8110920, all empty
            ' when unset.
            Return GetValueString(8110918, "")
        End Get
        Set(value As String)
            SetValueString(8110918, value)
        End Set
    End Property

    ''' <summary>
    ''' Key for the payout service.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Payout key")>
    <Category("Nepřiřazeno")>
    <Description("")>
    Public Property PayoutKey As String
        Get
            Return GetValueString(8110919, "")
        End Get
        Set(value As String)
            SetValueString(8110919, value)
        End Set
    End Property

    ''' <summary>
    ''' Secret for the payout service.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Payout secret")>
    <Category("Nepřiřazeno")>
    <Description("")>
    Public Property PayoutSecret As String
        Get
            Return GetValueString(8110920, "")
        End Get
        Set(value As String)
            SetValueString(8110920, value)
        End Set
    End Property

    ''' <summary>
    ''' Direct payment method for the payout service. Unlike GoPayDefaultPaymentMethod, it is held
    ''' as free text, not as an enum.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Payout přímá platební metoda")>
    <Category("Nepřiřazeno")>
    <Description("")>
    Public Property PayoutDirectPaymentMethod As String
        Get
            Return GetValueString(8110955, "")
        End Get
        Set(value As String)
            SetValueString(8110955, value)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sorts the dashboard turnover chart in descending order. It is outside any region, and its
    ''' Category puts it under "Uživatelské prostředí".
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Dashboard - řadit graf vývoje obratu sestupně")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property SortingDashboardChart As Boolean
        Get
            Return GetValueBoolean(8110505, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110505, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a button in the product list that copies the product code.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit tlačítko pro zkopírování kódu produktu v seznamu produktů.")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowSaveToClipBoardButton As Boolean
        Get
            Return GetValueBoolean(8111023, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111023, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a surcharge in the basket as an item.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazeni priplatku v kosiku jako itemu")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsSurchargeLikeItemInBasket As Boolean
        Get
            Return GetValueBoolean(8110922, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110922, value)
        End Set
    End Property

    ''' <summary>
    ''' Minimum product price for a return. For example, with 50 stored, a product priced 49.99 lies
    ''' below it.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Minimální cena produktu pro vrácení")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property MinimumPriceForProductReturn As Double
        Get
            ' Stored as a Double. 0 when unset.
            Return GetValueDouble(8110753, 0)
        End Get
        Set(value As Double)
            ' The Double is stored as given, with no rounding or sign check here.
            SetValueDouble(8110753, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a warning about unpaid invoices.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat varování na nezaplacené faktury")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowOverdueInvoicesWarning As Boolean
        Get
            Return GetValueBoolean(8110500)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110500, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the quick contacts in the footer according to the eshop's branch.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat rychlé kontakty v patičce dle střediska eshopu")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property AreQuickContactsShowFromLicenseDefaultBranch As Boolean
        Get
            Return GetValueBoolean(8111015)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111015, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a vehicle image preview while an engine variant is chosen in TecDoc.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit náhled obrázku vozidla při výběru motorizace v TecDoc")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowVehicleImagesInTecDocEngineSelector As Boolean
        Get
            Return GetValueBoolean(8110819)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110819, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows stocks with zero available quantity.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat sklady s nulovým množstvím k dispozici")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowStocksWithZeroAmount As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110817, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110817, value)
        End Set
    End Property

    ''' <summary>
    ''' Collapses the unused tree branches automatically when a new one is opened.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Automaticky sbalit nepoužívané větve stromech při otevření nové")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property AutoCollapseUnusedTreeNodes As Boolean
        Get
            Return GetValueBoolean(8110800)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110800, value)
        End Set
    End Property

    ''' <summary>
    ''' Collapses the filter module automatically after filters are applied.
    ''' </summary>
    <Browsable(True),
   ConfigurableByBranch()>
    <DisplayName("Automaticky sbalit fitrační modul po aplikování filtrů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property AutoCollapseFilterModuleAfterApplication As Boolean
        Get
            Return GetValueBoolean(8111026)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111026, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the full information about returning goods as text, per its description.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat informaci o vrácení zboží textově")>
    <Category("Uživatelské prostředí")>
    <Description("Zobrazí kompletně informaci o vrácení zboží textově.")>
    Public Property IsTextInformationAboutProductReturnDisplayed As Boolean
        Get
            Return GetValueBoolean(8110782, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110782, value)
        End Set
    End Property

    ''' <summary>
    ''' How countries are shown on the eshop.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Nastavení zobrazení států na eshopu.")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property CountryListOptions As CountryListOptions
        Get
            ' Stored as an integer, with 3 as the unset default. The EnumDescConverter only
            ' affects how the value is shown in the grid, not what is stored.
            Return GetValueInteger(8110965, 3)
        End Get
        Set(value As CountryListOptions)
            SetValueInteger(8110965, value)
        End Set
    End Property

    ''' <summary>
    ''' Keeps the main menu fixed while the page scrolls, per its description.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Uchycení hlavního menu")>
    <Category("Uživatelské prostředí")>
    <Description("Zapnout funkci zakotvit hlavní menu při scrollování.")>
    Public Property StickyMainMenuEnabled As Boolean
        Get
            Return GetValueBoolean(8110976, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110976, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the manufacturers filter expanded.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit filtr výrobců rozbalený")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsFilterManufacturersDisplayed As Boolean
        Get
            Return GetValueBoolean(8110778, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110778, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the parameters filter expanded.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit filtr parametrů rozbalený")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsFilterParametersDisplayed As Boolean
        Get
            Return GetValueBoolean(8110779, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110779, value)
        End Set
    End Property

    ''' <summary>
    ''' URL of the page with information about surcharges. It is stored as text, with no format
    ''' check here.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("URL adresa s informacemi o příplatcích")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property SurchargesInformationsUrlAddress As String
        Get
            Return GetValueString(8110758, "")
        End Get
        Set(value As String)
            SetValueString(8110758, value)
        End Set
    End Property

    ''' <summary>
    ''' URL of the older eshop version.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("URL adresa starší verze eshopu")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property OlderEshopVersionUrl As String
        Get
            Return GetValueString(8110783, "")
        End Get
        Set(value As String)
            SetValueString(8110783, value)
        End Set
    End Property

    ''' <summary>
    ''' URL of the page with information about using SmartSearch.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("URL adresa s informacemi o použití SmartSearch")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property SmartSearchInformationsUrlAddress As String
        Get
            Return GetValueString(8110815, "")
        End Get
        Set(value As String)
            SetValueString(8110815, value)
        End Set
    End Property

    ''' <summary>
    ''' Delay before toast notifications disappear.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Prodleva před zmizením toast notifikací")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ToastNotificationTimeout As Integer
        Get
            ' 4000 is returned when nothing is stored. The value is a plain integer with no unit
            ' attached here.
            Return GetValueInteger(8110729, 4000)
        End Get
        Set(value As Integer)
            SetValueInteger(8110729, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows orders to the user.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat objednávky")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ViewOrders As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110025, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110025, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the share button.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit tlačítko sdílení")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsShareButtonEnabled As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110519, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110519, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the other TecDoc numbers in the user settings. It is stored apart from
    ''' AreOtherTecDocNumbersUsed, so each can be on alone.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit ostatní TecDoc čísla v uživatelském nastavení")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowOtherTecDocNumbers As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8111012, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111012, value)
        End Set
    End Property

    ''' <summary>
    ''' Prefers the phone contact of the owner of the user card. It sits next to ShowContactNumber
    ''' on 8111001.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Preferovat telefonní kontakt na vlastníka uživatelské karty")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowUserOwnerPhone As Boolean
        Get
            Return GetValueBoolean(8111000, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111000, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows a phone contact.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit telefonní kontakt")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowContactNumber As Boolean
        Get
            Return GetValueBoolean(8111001, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111001, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the delivery-times setting to users.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit nastavení dodacích časů pro uživatele")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsSettingShowDeliveryTimesDisplayed As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110762, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110762, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the credit in the overview.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazovat kredit v přehledu")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsCreditDisplayed As Boolean
        Get
            Return GetValueBoolean(8110516, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110516, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows documents (invoices) to the user.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat doklady")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ViewInvoices As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110026, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110026, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the turnover overview.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat přehled obratů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ViewSellInfo As Boolean
        Get
            Return GetValueBoolean(8110027, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110027, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows registration for the newsletter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat registraci k odběru newsletteru")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ViewNewsletter As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110515, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110515, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows long names in the product list.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat dlouhé názvy v seznamu produktů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowLongProductNamesInList As Boolean
        Get
            Return GetValueBoolean(8110522, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110522, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the long description first in product listings. It is read without a default argument.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit primárně dlouhý popis ve výpisu produktů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsLongDescriptionInProductsPreffered As Boolean
        Get
            Return GetValueBoolean(8110987)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110987, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the bonus programme.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat bonusový program")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ViewBonusInfo As Boolean
        Get
            Return GetValueBoolean(8110028, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110028, value)
        End Set
    End Property

    ''' <summary>
    ''' Informational notes for the bonus programme, shown with ViewBonusInfo. Empty string when
    ''' unset.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Bonusový program - informativní poznámky")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property BonusProgramInformationText As String
        Get
            Return GetValueString(8110520, "")
        End Get
        Set(value As String)
            SetValueString(8110520, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the password-recovery option. ForgottenPasswordEmailXSLT holds the matching email
    ''' template.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost obnovy hesla")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property AllowRestorePassword As Boolean
        Get
            Return GetValueBoolean(8110032, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110032, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the registration option. RegistrationEmailXSLT holds the confirmation email template.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost registrace")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowRegistrationLink As Boolean
        Get
            Return GetValueBoolean(8110705, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110705, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows universal-parts products only in the last (leaf) category.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat produkty až v koncové kategorii univerzálních dílů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowUniversalPartsProductsInLastNodeOnly As Boolean
        Get
            Return GetValueBoolean(8110536, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110536, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows product flags. IsDiscountFlagDisplayed on 8110751 is stored independently of it.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit příznaky produktů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsProductFlagsShow As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110720, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110720, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the discount flag on products.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazit příznak slevy u produktů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property IsDiscountFlagDisplayed As Boolean
        Get
            Return GetValueBoolean(8110751, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110751, value)
        End Set
    End Property

    ''' <summary>
    ''' XSLT template for the email that sends a forgotten password, edited as localizable XML.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("XSLT šablona pro text emailu pro zaslání zapomenutého hesla")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property ForgottenPasswordEmailXSLT As Config.HTMLPage
        Get
            ' Per-branch template passed with IDBranch.
            Return GetValueHTML(8110837, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            SetValueHTML(8110837, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' XSLT template for the email that confirms a registration.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("XSLT šablona pro text emailu s potvrzením registrace")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property RegistrationEmailXSLT As Config.HTMLPage
        Get
            ' Per-branch template passed with IDBranch.
            Return GetValueHTML(8110838, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            SetValueHTML(8110838, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' XSLT template for the email that confirms a newsletter subscription.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("XSLT šablona pro text emailu s přihlášením k odběru newsletteru")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    <CustomEditor(CustomEditors.XMLEditorLocalizable),
     CustomConverter(CustomConverters.XMLConverterLocalizable)>
    Public Property SubscriptionEmailXSLT As Config.HTMLPage
        Get
            ' Per-branch template passed with IDBranch.
            Return GetValueHTML(8111022, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            SetValueHTML(8111022, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' Number of delivery times shown before the customer expands the list.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Počet zobrazených dodacích časů bez rozkliknutí")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property DirectlyVisibleDeliveryTimes As Integer
        Get
            ' -1 when unset, distinct from an explicit 0 for this count.
            Return GetValueInteger(8110898, -1)
        End Get
        Set(value As Integer)
            SetValueInteger(8110898, value)
        End Set
    End Property

    ''' <summary>
    ''' Always shows day names instead of a number of days in delivery times.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat vždy názvy dnů namísto počtu dní v dodacích časech")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property AlwaysShowDayNamesInDeliveryTimes As Boolean
        Get
            Return GetValueBoolean(8110899, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110899, value)
        End Set
    End Property

    ''' <summary>
    ''' Display style of delivery times, presented through EnumDescConverter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Styl zobrazení dodacích časů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property DeliveryTimeViews As UserSettings.DeliveryTimeViews
        Get
            ' Integer-backed enum with 1 as the unset default rather than 0.
            Return GetValueInteger(8111019, 1)
        End Get
        Set(value As UserSettings.DeliveryTimeViews)
            SetValueInteger(8111019, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the root categories of the universal-parts tree statically.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat kořenové kategorie stromu univerzálních dílů staticky")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowUniversalTreeRootCategoriesStatic As Boolean
        Get
            Return GetValueBoolean(8110943, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110943, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the login form on the home page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat přihlašovací formulář na hlavní stránce")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowLoginFormOnHomePage As Boolean
        Get
            Return GetValueBoolean(8110902, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110902, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows tree sub-branches as large icons.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat podvětve stromu ve velkých ikonách")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowTreeSubnodesInShortcuts As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8111029, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111029, value)
        End Set
    End Property

    ''' <summary>
    ''' URL of an external page with documents, paired with the password on the next key, 8110906.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("URL adresa pro externí stránku s doklady")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property InvoicesExternalUrlAddress As String
        Get
            Return GetValueString(8110905, "")
        End Get
        Set(value As String)
            SetValueString(8110905, value)
        End Set
    End Property

    ''' <summary>
    ''' Password for the external documents page, kept as a plain string like the other credentials
    ''' here.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Heslo pro externí stránku s doklady")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property InvoicesExternalUrlPassword As String
        Get
            ' Empty string when unset.
            Return GetValueString(8110906, "")
        End Get
        Set(value As String)
            SetValueString(8110906, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the reversed TecDoc tree on the home page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat obrácený TecDoc strom na hlavní stránce")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowReverseTecDocTree As Boolean
        Get
            Return GetValueBoolean(8110911, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110911, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the category tree in the universal-parts product list.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazovat strom kategorií v seznamu produktů univerzálních dílů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowTreeInUniversalPartsProducts As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110944, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110944, value)
        End Set
    End Property

    ''' <summary>
    ''' In delivery times, shows the add-to-basket button only once.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Zobrazit pouze jednou tlačítko vložit do košíku v dodacích časech")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property ShowOnlyOneAddToBasketButtonWithDeliveryTimes As Boolean
        Get
            Return GetValueBoolean(8110947, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110947, value)
        End Set
    End Property

    ''' <summary>
    ''' Loads branches of the universal-parts tree dynamically.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Používat dynamické načítání větví stromu univerzálních dílů")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property UseUniversalPartsTreeNodesDynamicLoad As Boolean
        Get
            ' True when unset.
            Return GetValueBoolean(8110957, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110957, value)
        End Set
    End Property

    ''' <summary>
    ''' During a price promotion, limits the amount that can be added to the basket to the amount in
    ''' stock.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Omezit množství zboží, které lze vložit do košíku na množství skladem v případě cenové akce")>
    <Category("Uživatelské prostředí")>
    <Description("")>
    Public Property LimitAmountOfGoodsThanCanBeAddedToBasketToOnStockAmountInPriceAction As Boolean
        Get
            Return GetValueBoolean(8110969, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110969, value)
        End Set
    End Property

#Region "Zabezpečení"

    ''' <summary>
    ''' Enables IP address blocking. IPBlackList below is read regardless of this flag; it does not
    ''' consult it.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Používat blokování IP adres")>
    <Category("Zabezpečení")>
    <Description("")>
    Public Property IPBlackList_Pouzivat As Boolean
        Get
            ' On by default when unset.
            Return GetValueBoolean(8110050, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110050, value)
        End Set
    End Property

    ''' <summary>
    ''' Has no ConfigurableByBranch attribute and no numeric key. The values come straight from a
    ''' table, not from GetValue*.
    ''' </summary>
    <Browsable(True)>
    <DisplayName("Blokované IP adresy")>
    <Category("Zabezpečení")>
    <Description("Seznam IP adres, zablokovaných například pro nepřiměřený počet hledání")>
    <CustomEditor(CustomEditors.IPBlackListSelectorEditor),
     CustomConverter(CustomConverters.IPBlackListSelectorConverter)>
    Public ReadOnly Property IPBlackList As List(Of String)
        Get
            ' The list is built anew from the database on every read of the property. Adding to or
            ' removing from the returned list changes nothing in storage, and there is no setter.
            Try
                ' A new list is made on every read, so two callers never receive the same
                ' instance.
                Dim ret As New List(Of String)

                ' isnull turns a NULL address into an empty string, so the ToString below never
                ' sees DBNull. An empty entry can still appear once in the result. With (nolock)
                ' reads without shared locks, so rows of transactions not yet committed may be
                ' listed.
                Using cmd As New SQLCommand("SELECT isnull(IPAdresa,'') as IP FROM SHOP_BlackList with (nolock) ")
                    ' The Nothing initializer is replaced on the next line before the reader is
                    ' used.
                    Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    ' If the query fails, control jumps to the Catch below, and the caller gets
                    ' the same empty list an empty table would give.
                    dr = cmd.ExecuteReader

                    ' Read returns False after the last row. An empty table ends the loop at once
                    ' and leaves ret empty.
                    Do While dr.Read
                        ' Addresses are trimmed before the duplicate check, so values differing
                        ' only in surrounding spaces end up as one entry. Order follows the
                        ' reader's row order, first occurrence kept.
                        If Not ret.Contains(dr("IP").ToString.Trim) Then
                            ret.Add(dr("IP").ToString.Trim)
                        End If
                    Loop

                    ' Closes the reader once all rows are read, before End Using disposes the
                    ' command.
                    dr.Close()
                End Using

                ' Reached only when the whole table was read without an exception.
                Return ret
            Catch ex As Exception
                ' Any exception from building the command, running the query or reading a row ends
                ' up here. The exception object is not inspected or passed on.
                Dim ret As New List(Of String)
                ' The empty result gives no sign that the read failed.
                Return ret
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Like the blocked list, this is read from a table and is not branch-keyed.
    ''' </summary>
    <Browsable(True)>
    <DisplayName("Povolené IP adresy")>
    <Category("Zabezpečení")>
    <Description("Seznam IP adres ověřených pomocí funkce nejsem robot (Google Captcha)")>
    <CustomEditor(CustomEditors.IPWhiteListSelectorEditor),
     CustomConverter(CustomConverters.IPWhiteListSelectorConverter)>
    Public ReadOnly Property IPWhiteList As List(Of String)
        Get
            ' Reads the same way as IPBlackList. The differently named column is aliased to IP, so
            ' the same loop body and dr("IP") lookup work for both tables.
            Try
                ' The allowed list is rebuilt on each read, independent of the blocked list built
                ' by IPBlackList.
                Dim ret As New List(Of String)

                ' isnull maps NULL to an empty string before trimming. Without nolock the read
                ' would wait on rows locked by open transactions.
                Using cmd As New SQLCommand("SELECT isnull(IP,'') as IP FROM SHOP_WhiteList with (nolock) ")
                    ' The Nothing initializer is replaced on the next line before the reader is
                    ' used.
                    Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    ' A failure here goes to the Catch and yields an empty list, which looks the
                    ' same as an empty allow-list.
                    dr = cmd.ExecuteReader

                    ' One pass over the rows in the order the reader returns them.
                    Do While dr.Read
                        If Not ret.Contains(dr("IP").ToString.Trim) Then
                            ret.Add(dr("IP").ToString.Trim)
                        End If
                    Loop

                    ' Closes the reader after the last row, before the command is disposed.
                    dr.Close()
                End Using

                ' The caller gets the distinct, trimmed addresses only when the whole table was
                ' read.
                Return ret
            Catch ex As Exception
                ' Any exception during the read lands here. The list returned is empty, and the
                ' exception is not used.
                Dim ret As New List(Of String)
                Return ret
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Per its label, limits the number of searches per day. The IPBlackList description names an
    ''' excessive number of searches as a reason an address ends up blocked.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Omezit počet hledání na den")>
    <Category("Zabezpečení")>
    <Description("")>
    Public Property SearchRequestsDayLimit As Integer
        Get
            ' 100 is the daily limit returned when nothing is stored.
            Return GetValueInteger(8110051, 100)
        End Get
        Set(value As Integer)
            SetValueInteger(8110051, value)
        End Set
    End Property

    ''' <summary>
    ''' Enables bot protection. This flag is stored separately from the IPWhiteList table, and the
    ''' list property does not check it.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Povolit ochranu proti Botům")>
    <Category("Zabezpečení")>
    <Description("Zobrazovat nástroj Google Captcha pokud IP adresa zákazníka není v seznamu polovených IP adres (po průchodu uživatele přes captchu se IP adresa automaticky přidá do seznamu povolených)")>
    Public Property EnableBotProtection As Boolean
        Get
            ' Off by default. Per the description, the allow-list below is where the
            ' Captcha-verified addresses end up.
            Return GetValueBoolean(8110052, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110052, value)
        End Set
    End Property

    ''' <summary>
    ''' Requires a password to confirm an order.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Vyžadovat heslo pro potvrzení objednávky")>
    <Category("Zabezpečení")>
    <Description("")>
    Public Property ShowOrderAuthenticationPassword As Boolean
        Get
            ' 6009090160 exceeds Int32.MaxValue (2,147,483,647), so the key literal is a Long
            ' here, unlike the Integer keys elsewhere. The setter must use the identical number.
            Return GetValueBoolean(6009090160, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(6009090160, value)
        End Set
    End Property


    ''' <summary>
    ''' Allows access to the public web service PublicWS.svc. It is off when unset.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Povolit přístup k veřejné webové službě (PublicWS.svc)")>
    <Category("Zabezpečení")>
    <Description("")>
    Public Property IsPublicWSEnabled As Boolean
        Get
            ' Off when unset.
            Return GetValueBoolean(8110676, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110676, value)
        End Set
    End Property

    ''' <summary>
    ''' Password for PublicWS.svc, read and written through GetValueString like the other
    ''' credentials in this class.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Heslo k veřejné webové službě (PublicWS.svc)")>
    <Category("Zabezpečení")>
    <Description("")>
    Public Property PublicWSPassword As String
        Get
            ' Empty when unset.
            Return GetValueString(8110677, "")
        End Get
        Set(value As String)
            SetValueString(8110677, value)
        End Set
    End Property

    ''' <summary>
    ''' Allows the customer to change their password.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Povolit změnu zákazníkova hesla")>
    <Category("Zabezpečení")>
    <Description("")>
    Public Property IsPasswordChangeEnabled As Boolean
        Get
            ' Enabled by default when unset.
            Return GetValueBoolean(8110949, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110949, value)
        End Set
    End Property

#End Region


#Region "Souhlas zákazníka"

    ''' <summary>
    ''' Each consent on each form has three flags on consecutive keys: show, enforce, and
    ''' pre-checked. For the registration terms these are 108110050 to 108110052.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Registrační formulář - Zobrazit")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property ShowGeneralTermsConsentWithinRegistration As Boolean
        Get
            ' Shown by default when unset, as is the enforcement below. Pre-checking is off by
            ' default.
            Return GetValueBoolean(108110050, True)
        End Get
        Set(value As Boolean)
            ' Only the show flag is written. The enforce and pre-checked flags on 108110051 and
            ' 108110052 keep their own values.
            SetValueBoolean(108110050, value)
        End Set
    End Property

    ''' <summary>
    ''' Enforces consent to the general terms on the registration form.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Registrační formulář - Vynutit souhlas")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property EnforceGeneralTermsConsentWithinRegistration As Boolean
        Get
            Return GetValueBoolean(108110051, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110051, value)
        End Set
    End Property

    ''' <summary>
    ''' Pre-sets the general-terms consent on the registration form to YES.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Registrační formulář - Přednastavit souhlas na ANO")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property EnableByDefaultGeneralTermsConsentWithinRegistration As Boolean
        Get
            Return GetValueBoolean(108110052, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110052, value)
        End Set
    End Property

    ''' <summary>
    ''' The personal-data consent triple uses keys 108110060 to 108110062, all off when unset.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Ochrana osobních údajů - Registrační formulář - Zobrazit")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property ShowPersonalDataProcessingConsentForNewsletterWithinRegistration As Boolean
        Get
            ' Shows the personal-data processing consent on the registration form.
            Return GetValueBoolean(108110060, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110060, value)
        End Set
    End Property

    ''' <summary>
    ''' Enforces the personal-data processing consent on the registration form.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Ochrana osobních údajů - Registrační formulář - Vynutit souhlas")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property EnforceDataProcessingConsentForNewsletterWithinRegistration As Boolean
        Get
            Return GetValueBoolean(108110061, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110061, value)
        End Set
    End Property

    ''' <summary>
    ''' Pre-sets the personal-data processing consent on the registration form to YES.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Ochrana osobních údajů - Registrační formulář - Přednastavit souhlas na ANO")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property EnableByDefaultDataProcessingConsentForNewsletterWithinRegistration As Boolean
        Get
            Return GetValueBoolean(108110062, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110062, value)
        End Set
    End Property


    ''' <summary>
    ''' The order-form terms triple uses keys 108110070 to 108110072. Show and enforce default to
    ''' True, pre-checked to False.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Objednávka - Zobrazit")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property ShowGeneralTermsConsentWithinOrder As Boolean
        Get
            ' An unset key reads True, so new branches show the general terms on the order form.
            Return GetValueBoolean(108110070, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110070, value)
        End Set
    End Property

    ''' <summary>
    ''' Enforces consent to the general terms on the order.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Objednávka - Vynutit souhlas")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property EnforceGeneralTermsConsentWithinOrder As Boolean
        Get
            Return GetValueBoolean(108110071, True)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110071, value)
        End Set
    End Property

    ''' <summary>
    ''' [ReadOnly](False) keeps the row editable in the grid. The property name is referenced as it
    ''' stands, so renaming it breaks any code that binds to it by name.
    ''' </summary>
    <DisplayName("VOP - Objednávka - Přednastavit souhlas na ANO")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    <Browsable(True),
     [ReadOnly](False),
     ConfigurableByBranch()>
    Public Property EanbleByDefaultGeneralTermsConsentWithinOrder As Boolean
        Get
            ' Pre-checking is off when unset, unlike the show and enforce flags of the same
            ' triple.
            Return GetValueBoolean(108110072, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(108110072, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, sends the file with the general terms along with the order confirmation
    ''' email. The file itself is GeneralTermsFiles on key 8110543.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Objednávka - Odeslat soubor s VOP emailem")>
    <Category("Souhlas zákazníka")>
    <Description("Při odesílání potvrzení objednávky odeslat i soubor, obsahující VOP.")>
    Public Property GeneralTermsFilesSendByEmail As Boolean
        Get
            Return GetValueBoolean(8110544, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110544, value)
        End Set
    End Property

    ''' <summary>
    ''' The general-terms file sent by email, chosen through FileSystemEditor and stored as a
    ''' Config.File.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("VOP - Objednávka - Soubor s VOP pro odeslání v emailu")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    <CustomEditor(CustomEditors.FileSystemEditor),
     CustomConverter(CustomConverters.FileSystemConverter)>
    Public Property GeneralTermsFiles As Config.File
        Get
            ' The file is stored per branch by passing IDBranch explicitly, in addition to the
            ' key.
            Return GetValueFile(8110543, IDBranch)
        End Get
        Set(value As Config.File)
            SetValueFile(8110543, value, IDBranch)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the terms consent, the reclamation-policy pair is on non-consecutive keys and both
    ''' flags default to False.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Reklamační řád - Vynutit souhlas")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property IsOrderReclamationPolicyConfirmationMandatory As Boolean
        Get
            ' Enforces consent to the complaints policy on the order.
            Return GetValueBoolean(8110992, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110992, value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the complaints policy. It sits on the key after the enforce flag, in reverse order to
    ''' the general-terms triples, where show comes first.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Reklamační řád - Zobrazit")>
    <Category("Souhlas zákazníka")>
    <Description("")>
    Public Property ShowReclamationPolicy As Boolean
        Get
            Return GetValueBoolean(8110993, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110993, value)
        End Set
    End Property

#End Region

#Region "Přihlášení a registrace"

    ''' <summary>
    ''' Allows sign-in with a Google account. GoogleAuthApiClientID holds the client ID for it.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Povolit přihlášení přes Google účet")>
    <Category("Přihlášení a registrace")>
    <Description("")>
    Public Property AllowSignInWithGoogle As Boolean
        Get
            Return GetValueBoolean(8110967, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110967, value)
        End Set
    End Property

    ''' <summary>
    ''' Offers adding a bank account during registration.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Zobrazit možnost přidání bankovního účtu během registrace")>
    <Category("Přihlášení a registrace")>
    <Description("")>
    Public Property ShowBankInformationsInRegistrationForm As Boolean
        Get
            Return GetValueBoolean(8111032, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111032, value)
        End Set
    End Property

    ''' <summary>
    ''' Google API client ID for authentication, stored as a plain string next to
    ''' AllowSignInWithGoogle.
    ''' </summary>
    <Browsable(True),
    ConfigurableByBranch()>
    <DisplayName("Google API Client ID pro autentifikaci")>
    <Category("Přihlášení a registrace")>
    <Description("")>
    Public Property GoogleAuthApiClientID As String
        Get
            ' Empty string when unset.
            Return GetValueString(8110968, "")
        End Get
        Set(value As String)
            SetValueString(8110968, value)
        End Set
    End Property

#End Region

#Region "Agregátor platebních bran"

    ''' <summary>
    ''' Routes payments through the payment gateway aggregator. The provider settings below sit on
    ''' keys 8110980 to 8111009.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Použít agregátor platebních bran")>
    <Category("Agregátor platebních bran")>
    <Description("")>
    Public Property UsePaymentGatewayAggregator As Boolean
        Get
            ' Off when unset. The provider credentials below are kept regardless of this flag.
            Return GetValueBoolean(8110978, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8110978, value)
        End Set
    End Property

    ''' <summary>
    ''' The aggregator keeps its own GoPay credentials under keys separate from GoPayGoID,
    ''' GoPayClientID and GoPayClientSecret above. Filling one set does not fill the other.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay GO ID")>
    <Category("Agregátor platebních bran")>
    <Description("")>
    Public Property AggregatorGoPayGoID As String
        Get
            ' GoID for GoPay under the aggregator.
            Return GetValueString(8110980, "")
        End Get
        Set(value As String)
            SetValueString(8110980, value)
        End Set
    End Property

    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay Client ID")>
    <Category("Agregátor platebních bran")>
    <Description("")>
    Public Property AggregatorGoPayClientID As String
        Get
            ' Client ID for GoPay under the aggregator. Its key, 8110982, comes after the payment
            ' method on 8110981, not directly after the GoID.
            Return GetValueString(8110982, "")
        End Get
        Set(value As String)
            SetValueString(8110982, value)
        End Set
    End Property

    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Gopay Client secret")>
    <Category("Agregátor platebních bran")>
    <Description("")>
    Public Property AggregatorGoPayClientSecret As String
        Get
            ' Client secret for GoPay under the aggregator.
            Return GetValueString(8110983, "")
        End Get
        Set(value As String)
            SetValueString(8110983, value)
        End Set
    End Property

    ''' <summary>
    ''' Default GoPay payment method under the aggregator, presented through EnumDescConverter.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("GoPay výchozí způsob platby")>
    <Category("Agregátor platebních bran")>
    <Description("")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    Public Property AggregatorGoPayDefaultPaymentMethod As GoPayPaymentMethods
        Get
            ' Kept under its own key, separate from GoPayDefaultPaymentMethod, so the direct and
            ' the aggregator setups can choose different methods. 0 when unset.
            Return GetValueInteger(8110981, 0)
        End Get
        Set(value As GoPayPaymentMethods)
            SetValueInteger(8110981, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, "no" while testing and "yes" for live payments with GoPay.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("GoPay produkční prostředí")>
    <Category("Agregátor platebních bran")>
    <Description("Ne pokud testují. Ano pokud chtějí ostré.")>
    Public Property AggregatorGoPayIsProductionEnvironment As Boolean
        Get
            ' Defaults to False, which the description maps to testing. A branch uses production
            ' only after this is switched on. The same holds for each provider flag below.
            Return GetValueBoolean(8111003, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111003, value)
        End Set
    End Property

    ''' <summary>
    ''' Przelewy24 merchant ID. Its description names the "Dane konta" field in the Przelewy24
    ''' account.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Przelewy24 Merchant ID")>
    <Category("Agregátor platebních bran")>
    <Description("Pole v prostředí Przelewy24: Dane konta")>
    Public Property AggregatorPrzelewy24MerchantID As String
        Get
            ' The Przelewy24 merchant, user and secret use keys 8110984 to 8110986. The CRC key is
            ' stored apart, under 8111002.
            Return GetValueString(8110984, "")
        End Get
        Set(value As String)
            SetValueString(8110984, value)
        End Set
    End Property

    ''' <summary>
    ''' Przelewy24 user. Per its description, usually set to the merchant ID, though it may differ;
    ''' the two are stored under separate keys.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Przelewy24 User")>
    <Category("Agregátor platebních bran")>
    <Description("Může být jiné, ale většinou je to nastaveno na Merchant ID")>
    Public Property AggregatorPrzelewy24User As String
        Get
            Return GetValueString(8110985, "")
        End Get
        Set(value As String)
            SetValueString(8110985, value)
        End Set
    End Property

    ''' <summary>
    ''' Przelewy24 secret ID. Its description names the "Klucz do raportów" field in the Przelewy24
    ''' account.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Przelewy24 Secret ID")>
    <Category("Agregátor platebních bran")>
    <Description("Pole v prostředí Przelewy24: Klucz do raportów")>
    Public Property AggregatorPrzelewy24SecretID As String
        Get
            Return GetValueString(8110986, "")
        End Get
        Set(value As String)
            SetValueString(8110986, value)
        End Set
    End Property

    ''' <summary>
    ''' Przelewy24 CRC key. Its description names the "Klucz do CRC" field in the Przelewy24
    ''' account.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Przelewy24 CRC klíč")>
    <Category("Agregátor platebních bran")>
    <Description("Pole v prostředí Przelewy24:Klucz do CRC")>
    Public Property AggregatorPrzelewy24CRCKey As String
        Get
            Return GetValueString(8111002, "")
        End Get
        Set(value As String)
            SetValueString(8111002, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, "no" while testing and "yes" for live payments with Przelewy24.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Przelewy24 produkční prostředí")>
    <Category("Agregátor platebních bran")>
    <Description("Ne pokud testují. Ano pokud chtějí ostré.")>
    Public Property AggregatorPrzelewy24IsProductionEnvironment As Boolean
        Get
            ' False when unset, which the description maps to the test environment.
            Return GetValueBoolean(8111004, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111004, value)
        End Set
    End Property

    ''' <summary>
    ''' Stripe publishable key. The description gives the path in the Stripe dashboard where it is
    ''' found.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Stripe Publishable key")>
    <Category("Agregátor platebních bran")>
    <Description("Stripe Prostředí -> Home -> Get your API keys -> Publishable key")>
    Public Property AggregatorStripePublishableKey As String
        Get
            ' Stripe keys use 8110994 and 8110995. Its production flag is stored apart, under
            ' 8111005.
            Return GetValueString(8110994, "")
        End Get
        Set(value As String)
            SetValueString(8110994, value)
        End Set
    End Property

    ''' <summary>
    ''' Stripe secret key. The description gives the path in the Stripe dashboard where it is found.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Stripe Secret key")>
    <Category("Agregátor platebních bran")>
    <Description("Stripe Prostředí -> Home -> Get your API keys -> Secret key")>
    Public Property AggregatorStripeSecretKey As String
        Get
            Return GetValueString(8110995, "")
        End Get
        Set(value As String)
            SetValueString(8110995, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, "no" while testing and "yes" for live payments with Stripe.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Stripe produkční prostředí")>
    <Category("Agregátor platebních bran")>
    <Description("Ne pokud testují. Ano pokud chtějí ostré.")>
    Public Property AggregatorStripeIsProductionEnvironment As Boolean
        Get
            ' False when unset, which the description maps to the test environment.
            Return GetValueBoolean(8111005, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111005, value)
        End Set
    End Property

    ''' <summary>
    ''' Klarna username. The description gives the path to the API credentials in the Klarna
    ''' settings.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Klarna username")>
    <Category("Agregátor platebních bran")>
    <Description("Klarna Prostředí -> Settings -> Klarna API Credentials -> Username (UID)")>
    Public Property AggregatorKlarnaUsername As String
        Get
            ' Klarna username, password and production flag use consecutive keys 8111007 to
            ' 8111009.
            Return GetValueString(8111007, "")
        End Get
        Set(value As String)
            SetValueString(8111007, value)
        End Set
    End Property

    ''' <summary>
    ''' Klarna password, stored as a plain string on the key after the username.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Klarna password")>
    <Category("Agregátor platebních bran")>
    <Description("Klarna Prostředí -> Settings -> Klarna API Credentials -> Password")>
    Public Property AggregatorKlarnaPassword As String
        Get
            Return GetValueString(8111008, "")
        End Get
        Set(value As String)
            SetValueString(8111008, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, "no" while testing and "yes" for live payments with Klarna.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("Klarna produkční prostředí")>
    <Category("Agregátor platebních bran")>
    <Description("Ne pokud testují. Ano pokud chtějí ostré.")>
    Public Property AggregatorKlarnaIsProductionEnvironment As Boolean
        Get
            ' False when unset, which the description maps to the test environment.
            Return GetValueBoolean(8111009, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111009, value)
        End Set
    End Property


    ''' <summary>
    ''' PayPal client ID. The description gives the path to it in the PayPal dashboard.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("PayPal Client ID")>
    <Category("Agregátor platebních bran")>
    <Description("PayPal Prostředí -> Dashboard -> My apps & credentials -> [AppName] -> Client ID")>
    Public Property AggregatorPayPalClientID As String
        Get
            ' PayPal client and secret use 8110996 and 8110997. Its production flag is stored
            ' apart, under 8111006.
            Return GetValueString(8110996, "")
        End Get
        Set(value As String)
            SetValueString(8110996, value)
        End Set
    End Property

    ''' <summary>
    ''' PayPal secret, stored on the key after the client ID.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("PayPal Secret ID")>
    <Category("Agregátor platebních bran")>
    <Description("PayPal Prostředí -> Dashboard -> My apps & credentials -> [AppName] -> Secret")>
    Public Property AggregatorPayPalSecretID As String
        Get
            Return GetValueString(8110997, "")
        End Get
        Set(value As String)
            SetValueString(8110997, value)
        End Set
    End Property

    ''' <summary>
    ''' Per its description, "no" while testing and "yes" for live payments with PayPal.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch()>
    <DisplayName("PayPal produkční prostředí")>
    <Category("Agregátor platebních bran")>
    <Description("Ne pokud testují. Ano pokud chtějí ostré.")>
    Public Property AggregatorPayPalIsProductionEnvironment As Boolean
        Get
            ' False when unset, which the description maps to the test environment.
            Return GetValueBoolean(8111006, False)
        End Get
        Set(value As Boolean)
            SetValueBoolean(8111006, value)
        End Set
    End Property

#End Region

#Region "Ochrana soukromí"

    ''' <summary>
    ''' Privacy documents, opened as an expandable node. Like the other nested groups, it is
    ''' returned through Inherit(Me) on each read and has no setter.
    ''' </summary>
    <Browsable(True)>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <DisplayName("Dokumenty")>
    <Category("Ochrana soukromí")>
    <Description("")>
    Public ReadOnly Property PrivacyDocuments As Ixleza.ERP.Config.Global.Privacy.Privacy
        Get
            ' Has no ConfigurableByBranch attribute, unlike PrivacyConfiguration below.
            Return Configuration(Of Ixleza.ERP.Config.Global.Privacy.Privacy).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' Privacy settings of the eshop, opened as an expandable node in the "Ochrana soukromí"
    ''' category beside PrivacyDocuments.
    ''' </summary>
    <Browsable(True)>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <ConfigurableByBranch()>
    <DisplayName("Nastavení ochrany soukromí")>
    <Category("Ochrana soukromí")>
    <Description("")>
    Public ReadOnly Property PrivacyConfiguration As EshopV9Privacy
        Get
            ' Privacy settings marked ConfigurableByBranch, obtained through Inherit(Me).
            Return Configuration(Of EshopV9Privacy).Inherit(Me)
        End Get
    End Property


#End Region

End Class
End Namespace
