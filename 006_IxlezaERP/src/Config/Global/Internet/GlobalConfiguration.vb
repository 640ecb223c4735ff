Imports System.ComponentModel
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    ''' <summary>
    ''' Holds three per-language texts under the keys 8110738 to 8110740. Post, ActionDetail and
    ''' ActionProductDetail repeat the same three properties under their own consecutive keys, up to
    ''' 8110749. A new class of this shape therefore needs its own unused keys, or it will share
    ''' stored values with an existing one.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class Category
        Inherits Configuration(Of Category)

        ''' <summary>
        ''' The value is a SortedList keyed by Languages, so entries come back ordered by each enum
        ''' member's underlying value, not in the order they were added. The editor and converter
        ''' attributes let the grid edit the whole list as one setting.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <ComponentModel.Category("Category")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As SortedList(Of Languages, String)
            Get
                ' The getter passes an Integer literal and the setter passes a Long literal, but
                ' both are the same key number. Keep the two equal when editing, or reads and
                ' writes will address different entries.
                Return GetValueLocalizedString(8110738)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110738L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <ComponentModel.Category("Category")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As SortedList(Of Languages, String)
            Get
                ' Same pattern as Title, one key higher. Any key change must be made in both the
                ' getter and the setter.
                Return GetValueLocalizedString(8110739)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110739L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <ComponentModel.Category("Category")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As SortedList(Of Languages, String)
            Get
                ' Third localized text of the class, on the last of its three consecutive keys.
                Return GetValueLocalizedString(8110740)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110740L, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same three localized texts as Category, stored under keys 8110741 to 8110743. Its Category
    ''' attributes group them under a separate node in the grid.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class Post
        Inherits Configuration(Of Post)

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <ComponentModel.Category("Post")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As SortedList(Of Languages, String)
            Get
                ' The Integer literal here and the Long literal in the setter must stay the same
                ' number.
                Return GetValueLocalizedString(8110741)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110741L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <ComponentModel.Category("Post")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110742)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110742L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <ComponentModel.Category("Post")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110743)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110743L, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Stores no values of its own. It only exposes two nested settings objects, which the grid
    ''' shows as expandable sub-nodes through ExpandableClassConverter.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class Action
        Inherits Configuration(Of Action)

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Detail akce")>
        <ComponentModel.Category("Action detail")>
        <ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ActionDetail As ActionDetail
            Get
                ' Inherit is called on every read with this instance as the parent, and its result
                ' is returned as is. The property is read-only, so the grid can expand the child
                ' object but cannot assign a different one.
                Return Configuration(Of ActionDetail).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Produkt detail")>
        <ComponentModel.Category("Action product detail")>
        <ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ActionProductDetail As ActionProductDetail
            Get
                ' Same nesting as ActionDetail, for the product-detail texts.
                Return Configuration(Of ActionProductDetail).Inherit(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reached through Action.ActionDetail. Its three texts use keys 8110744 to 8110746.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class ActionDetail
        Inherits Configuration(Of ActionDetail)

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <ComponentModel.Category("Action detail")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As SortedList(Of Languages, String)
            Get
                ' Getter and setter must use the same key number, even though one literal is
                ' Integer and the other is Long.
                Return GetValueLocalizedString(8110744)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110744L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <ComponentModel.Category("Action detail")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110745)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110745L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <ComponentModel.Category("Action detail")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110746)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110746L, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reached through Action.ActionProductDetail. Its three texts use keys 8110747 to 8110749, the
    ''' last of this consecutive run.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class ActionProductDetail
        Inherits Configuration(Of ActionProductDetail)

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <ComponentModel.Category("Action product detail")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As SortedList(Of Languages, String)
            Get
                ' Same key in getter and setter; only the literal type differs.
                Return GetValueLocalizedString(8110747)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110747L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <ComponentModel.Category("Action product detail")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110748)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110748L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <ComponentModel.Category("Action product detail")>
        <ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110749)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110749L, value)
            End Set
        End Property
    End Class
End Namespace

Namespace Config.Global.Logistics

    ''' <summary>
    ''' Neither the class nor its properties carry ConfigurableByBranch, unlike the web-text
    ''' classes. Most keys come from SettingsCodes, but the licence pair uses the literals 330000011
    ''' and 330000012.
    ''' </summary>
    Public Class RoutePlanner
        Inherits Configuration(Of RoutePlanner)

        <DisplayName("Výchozí režim výpočtu času")>
        <Category("Obecné")>
        <Description("Nastavení režimu pro výpočet času trasy")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property CalcTimeMode As Global.Ixleza.ElvaLia.External.Google.CalcTimeType
            Get
                ' Stored as an integer with -1 as the default argument. CType turns any integer
                ' into the enum without checking that a member has that value, so a caller can
                ' receive a value outside the declared members.
                Return CType(GetValueInteger(SettingsCodes.CalcTimeMode, -1), Global.Ixleza.ElvaLia.External.Google.CalcTimeType)
            End Get
            Set(value As Global.Ixleza.ElvaLia.External.Google.CalcTimeType)
                ' The enum widens to its underlying integer for storage. Renumbering CalcTimeType
                ' members would change the meaning of values already saved.
                SetValueInteger(SettingsCodes.CalcTimeMode, value)
            End Set
        End Property

        <DisplayName("Zdroj dat")>
        <Category("Obecné")>
        <Description("Nastavení typu výpočtu")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property LogisticAlgorithmSource As Global.Ixleza.ElvaLia.External.Google.AlgorithmSource
            Get
                ' Default argument 0 is cast to AlgorithmSource. Whichever member has underlying
                ' value 0 is what an unset setting yields.
                Return CType(GetValueInteger(SettingsCodes.LogisticAlgorithmSource, 0), Global.Ixleza.ElvaLia.External.Google.AlgorithmSource)
            End Get
            Set(value As Global.Ixleza.ElvaLia.External.Google.AlgorithmSource)
                SetValueInteger(SettingsCodes.LogisticAlgorithmSource, value)
            End Set
        End Property

        <DisplayName("Výchozí parametr pro určení adresy bodu")>
        <Category("Obecné")>
        <Description("Nastavení výchozího parametru pro určení adresy bodu")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property WaypointDefaultParameter As Global.Ixleza.ElvaLia.Logistics.WaypointDefaultParameterType
            Get
                ' Like CalcTimeMode, the default is -1 and goes through an unchecked CType to
                ' WaypointDefaultParameterType.
                Return CType(GetValueInteger(SettingsCodes.WaypointDefaultParameter, -1), Global.Ixleza.ElvaLia.Logistics.WaypointDefaultParameterType)
            End Get
            Set(value As Global.Ixleza.ElvaLia.Logistics.WaypointDefaultParameterType)
                SetValueInteger(SettingsCodes.WaypointDefaultParameter, value)
            End Set
        End Property

        <DisplayName("Výchozí stáří dokladů")>
        <Category("Obecné")>
        <Description("Nastavení výchozího stří dokladů pro generování příkazu k jízdě")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property DefaultTaxDocFrom As Global.Ixleza.ElvaLia.Logistics.TaxDocDateFrom
            Get
                ' The default 4 becomes whatever TaxDocDateFrom member has underlying value 4. The
                ' key name differs from the property name (LogisticDefaultTaxDocFrom).
                Return CType(GetValueInteger(SettingsCodes.LogisticDefaultTaxDocFrom, 4), Global.Ixleza.ElvaLia.Logistics.TaxDocDateFrom)
            End Get
            Set(value As Global.Ixleza.ElvaLia.Logistics.TaxDocDateFrom)
                SetValueInteger(SettingsCodes.LogisticDefaultTaxDocFrom, value)
            End Set
        End Property

        <DisplayName("Maximální stáří dokladů.")>
        <Category("Obecné")>
        <Description("Maximální stáří dokladů ve dnech pro volbu stáří Všechny doklady.")>
        Public Property NumberOfDaysBackForTaxDocFrom As Integer
            Get
                ' Plain integer with default 180. Nothing here bounds it, so zero or negative
                ' values are returned as stored.
                Return GetValueInteger(SettingsCodes.LogisticNumberOfDaysBackForTaxDocFrom, 180)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.LogisticNumberOfDaysBackForTaxDocFrom, value)

            End Set
        End Property

        <DisplayName("ID licence")>
        <Category("Obecné")>
        <Description("ID licence")>
        Public Property LicenseID As Integer
            Get
                ' Literal key, distinct from Mobile.LicenseID's key. Default argument 0, whereas
                ' Mobile uses -1.
                Return GetValueInteger(330000011L, 0)
            End Get
            Set(value As Integer)
                SetValueInteger(330000011L, value)
            End Set
        End Property

        <DisplayName("Heslo k licenci")>
        <Category("Obecné")>
        <Description("Heslo k licenci")>
        <PasswordPropertyText(True)>
        Public Property LicensePassword As String
            Get
                ' PasswordPropertyText only masks the value in the grid. The getter returns the
                ' stored text unchanged, with an empty string as the default argument.
                Return GetValueString(330000012L, "")
            End Get
            Set(value As String)
                SetValueString(330000012L, value)
            End Set
        End Property

        <DisplayName("Možnost změnit pořadí zaváženého bodu")>
        <Category("Mobilní aplikace")>
        <Description("Možnost změnit pořadí zaváženého bodu")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property PossibilityToMoveRoutePlanTargets As Global.Ixleza.ElvaLia.Logistics.PossibilityToMoveRoutePlanTargets
            Get
                ' Enum read back from an integer with default 0. It is grouped under a separate
                ' grid category from the general options.
                Return CType(GetValueInteger(SettingsCodes.PossibilityToMoveRoutePlanTargets, 0), Global.Ixleza.ElvaLia.Logistics.PossibilityToMoveRoutePlanTargets)
            End Get
            Set(value As Global.Ixleza.ElvaLia.Logistics.PossibilityToMoveRoutePlanTargets)
                SetValueInteger(SettingsCodes.PossibilityToMoveRoutePlanTargets, value)
            End Set
        End Property
        <DisplayName("Průměrná doba nakládky/vykládky (min)")>
        <Category("Výpočet trasy")>
        <Description("Průměrná doba nakládky/vykládky v minutách")>
        Public Property AverageDurationLoadingAndDischarge As Integer
            Get
                ' Default 10; the display text gives the unit as minutes. No range check is
                ' applied to this value.
                Return GetValueInteger(SettingsCodes.AverageDurationLoadingAndDischarge, 10)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.AverageDurationLoadingAndDischarge, value)
            End Set
        End Property

        <DisplayName("Výchozí čas výjezdu")>
        <Category("Výpočet trasy")>
        <Description("Výchozí čas výjezdu na trasu")>
        <CustomConverter(CustomConverters.ValueDateTimeConverter)>
        Public Property DefaultTimeofDeparture As String
            Get
                ' Kept as text with default "7:00". ValueDateTimeConverter only affects grid
                ' editing, and the getter does not parse the value, so its format is not enforced
                ' here.
                Return GetValueString(SettingsCodes.DefaultTimeofDeparture, "7:00")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.DefaultTimeofDeparture, value)
            End Set
        End Property

        <DisplayName("Nezahrnovat mýtné")>
        <Category("Výpočet trasy")>
        <Description("Nastavení výchozí hodnoty parametru pro výpočet trasy - mýtné")>
        Public Property TollsAvoid As Boolean
            Get
                ' The three avoid flags below all default to False, which means tolls, highways
                ' and ferries are allowed unless switched on.
                Return GetValueBoolean(SettingsCodes.TollsAvoid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.TollsAvoid, value)
            End Set
        End Property

        <DisplayName("Nezahrnovat dálnice")>
        <Category("Výpočet trasy")>
        <Description("Nastavení výchozí hodnoty parametru pro výpočet trasy - dálnice")>
        Public Property HighwaysAvoid As Boolean
            Get
                ' The key member is HighwayAvoid, singular, while the property is HighwaysAvoid.
                ' Search by the key name when tracing where this value is used.
                Return GetValueBoolean(SettingsCodes.HighwayAvoid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.HighwayAvoid, value)
            End Set
        End Property

        <DisplayName("Nezahrnovat trajekt")>
        <Category("Výpočet trasy")>
        <Description("Nastavení výchozí hodnoty parametru pro výpočet trasy - trajekt")>
        Public Property FerriesAvoid As Boolean
            Get
                ' Third route-avoidance flag, read with the same False default.
                Return GetValueBoolean(SettingsCodes.FerriesAvoid, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.FerriesAvoid, value)
            End Set
        End Property
    End Class
End Namespace

Namespace Config.Global.LabelPrinter

    ''' <summary>
    ''' The class and every property are marked ConfigurableByBranch. All four values are strings
    ''' with an empty default argument.
    ''' </summary>
    <ConfigurableByBranch>
    Public Class LabelPrinter
        Inherits Configuration(Of LabelPrinter)

        <DisplayName("Adresa REST API webové služby")>
        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <Description("Adresa REST API webové služby ve tvaru http://server:port")>
        Public Property ServiceURL As String
            Get
                ' The description asks for a server-and-port base address, but the value is stored
                ' and returned as given, with no format check here.
                Return GetValueString(SettingsCodes.LabelPrinter_ServiceURL, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.LabelPrinter_ServiceURL, value)
            End Set
        End Property

        <DisplayName("Klientské ID")>
        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <Description("Přidělená hodnota pro ""Client ID""")>
        Public Property ClientID As String
            Get
                ' Client identifier for the service, read with an empty-string default like the
                ' other three settings.
                Return GetValueString(SettingsCodes.LabelPrinter_ClientID, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.LabelPrinter_ClientID, value)
            End Set
        End Property

        <DisplayName("Klientské heslo")>
        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <Description("Přidělená hodnota pro ""Client Secret""")>
        Public Property ClientSecret As String
            Get
                ' Read and written through the same string accessor as the other three settings,
                ' with an empty default.
                Return GetValueString(SettingsCodes.LabelPrinter_ClientSecret, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.LabelPrinter_ClientSecret, value)
            End Set
        End Property

        <DisplayName("API Rozsah")>
        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <Description("Přidělená hodnota pro ""Scope""")>
        Public Property Scope As String
            Get
                ' Scope value sent alongside the client credentials; empty by default.
                Return GetValueString(SettingsCodes.LabelPrinter_Scope, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.LabelPrinter_Scope, value)
            End Set
        End Property

    End Class
End Namespace

Namespace Config.Global.Printing

    ''' <summary>
    ''' Printing settings. One enum chooses how reports are offered, and a nested CashRegister
    ''' object holds the fiscal print switches.
    ''' </summary>
    <ConfigurableByBranch>
    Public Class Print
        Inherits Configuration(Of Print)

        ''' <summary>
        ''' The members have no explicit values, so they are 0, 1 and 2 in declaration order. The
        ''' setting is persisted as that integer, so inserting or reordering members would
        ''' reinterpret stored choices.
        ''' </summary>
        Public Enum ReportVisibilities

            <Description("Globální + Středisko")>
            GlobalAndByBranch

            <Description("Středisko (pokud není potom globální")>
            ByBranchElseGlobal

            <Description("Středisko [jako samostatná firma] (pokud není potom globální)")>
            ByBranchElseGlobalIfSeparated
        End Enum

        <Browsable(True)>
        <ConfigurableByBranch>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <Category("Obecné")>
        <DisplayName("Zobrazování reportů")>
        <Description("Způsob výběru nabízených tiskopisů")>
        Public Property ReportVisibility As ReportVisibilities
            Get
                ' The default CInt(ReportVisibilities.GlobalAndByBranch) is 0. An unset setting
                ' therefore selects the first member.
                Return CType(GetValueInteger(10009001L, CInt(ReportVisibilities.GlobalAndByBranch)), ReportVisibilities)
            End Get
            Set(value As ReportVisibilities)
                SetValueInteger(10009001L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <Category("Obecné")>
        <DisplayName("Fiskální modul")>
        <Description("")>
        Public ReadOnly Property CashRegister As CashRegister
            Get
                ' Nested through Inherit(Me) so the three fiscal print switches appear under this
                ' node in the grid.
                Return Configuration(Of CashRegister).Inherit(Me)
            End Get
        End Property
    End Class


    ''' <summary>
    ''' The class itself lacks ConfigurableByBranch, but each of its three properties has it. All
    ''' three switches default to True.
    ''' </summary>
    Public Class CashRegister
        Inherits Configuration(Of CashRegister)

        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <DisplayName("Tisknout hlavičku odběratele")>
        <Description("")>
        Public Property FiskalFillCustomerHeader As Boolean
            Get
                ' Boolean on literal key 916. The next two switches use 917 and 918.
                Return GetValueBoolean(916L, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(916L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <DisplayName("Tisknout dodací list (k daňovému dokladu)")>
        <Description("")>
        Public Property FiskalPrintDodaciList As Boolean
            Get
                ' Default True, so this print step runs unless it is turned off.
                Return GetValueBoolean(917L, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(917L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <Category("Obecné")>
        <DisplayName("Tisknout pokladní doklad")>
        <Description("")>
        Public Property FiskalPrintStandartniPokladniDoklad As Boolean
            Get
                ' Default True, like the other two switches of this class.
                Return GetValueBoolean(918L, True)
            End Get
            Set(value As Boolean)
                SetValueBoolean(918L, value)
            End Set
        End Property

    End Class
End Namespace

Namespace Config.Global.Mobile
    ''' <summary>
    ''' Holds a single licence number. Its default argument is -1, unlike RoutePlanner.LicenseID,
    ''' which uses 0 and a different key.
    ''' </summary>
    Public Class Mobile
        Inherits Configuration(Of Mobile)

        <DisplayName("LicenseID")>
        <Category("Mobile")>
        <Description("")>
        Public Property LicenseID As Integer
            Get
                Return GetValueInteger(330000001L, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(330000001L, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Declares no settings of its own. Anything it offers comes from Configuration(Of
    ''' MobileLogistic).
    ''' </summary>
    Public Class MobileLogistic
        Inherits Configuration(Of MobileLogistic)

    End Class
End Namespace


Namespace Config.Global.Licence

    ''' <summary>
    ''' Declares no settings of its own. Anything it offers comes from Configuration(Of
    ''' LicenceOwner).
    ''' </summary>
    Public Class LicenceOwner
        Inherits Configuration(Of LicenceOwner)

    End Class

End Namespace

Namespace Config.Global.Prices

    ''' <summary>
    ''' Stores nothing itself. It groups the currency settings and the recalculation rules as two
    ''' expandable sub-nodes.
    ''' </summary>
    Public Class All
        Inherits Configuration(Of All)

        <Browsable(True)>
        <DisplayName("Nastavení měny produktů")>
        <Category("")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Currencies As Global.Ixleza.ERP.Config.[Global].Products.Currencies
            Get
                ' The leading Global roots the name at the top namespace, so it does not resolve
                ' relative to Config.Global.Prices. [Global] is bracketed because Global is a
                ' reserved word in Visual Basic.
                Return Configuration(Of Global.Ixleza.ERP.Config.[Global].Products.Currencies).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Nastavení přepočtů cen")>
        <Category("")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Calculation As Calculations
            Get
                ' Returns the Calculations child built by Inherit with this instance as the
                ' parent.
                Return Configuration(Of Calculations).Inherit(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Three enum rules for recalculating prices, each persisted as an integer under keys 2000003
    ''' to 2000005.
    ''' </summary>
    Public Class Calculations
        Inherits Configuration(Of Calculations)

        <Browsable(True)>
        <DisplayName("Změna maloobchodní ceny")>
        <Category("")>
        <Description("Určuje chování prodejní ceny při změně maloobchodní ceny")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property RetailPriceBehavior As RetailPriceBehaviors
            Get
                ' Default 1, unlike the other two rules, which default to 0. It resolves to
                ' whatever RetailPriceBehaviors member has underlying value 1.
                Return CType(GetValueInteger(2000003L, 1), RetailPriceBehaviors)
            End Get
            Set(value As RetailPriceBehaviors)
                SetValueInteger(2000003L, value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Změna kurzu cizí měny")>
        <Category("")>
        <Description("Určuje chování ceny v základní a cizí měně při změně kurzu ")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property ExRateBehavior As ExRateBehaviors
            Get
                ' Default 0, cast to ExRateBehaviors without a range check.
                Return CType(GetValueInteger(2000004L, 0), ExRateBehaviors)
            End Get
            Set(value As ExRateBehaviors)
                SetValueInteger(2000004L, value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Změna sazby DPH")>
        <Category("")>
        <Description("Určuje chování maloobchodní ceny a prodejní ceny při změně sazby DPH")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property VatRateBehavior As VatRateBehaviors
            Get
                ' Default 0, cast to VatRateBehaviors without a range check.
                Return CType(GetValueInteger(2000005L, 0), VatRateBehaviors)
            End Get
            Set(value As VatRateBehaviors)
                SetValueInteger(2000005L, value)
            End Set
        End Property
    End Class

End Namespace

Namespace Config.Global.Localization
    ''' <summary>
    ''' Regional settings: allowed countries, split-payment switch and threshold, document country
    ''' model, default language, translation path, date formats, and read-only previews of the
    ''' active date and time patterns.
    ''' </summary>
    Public Class CountryOptions
        Inherits Configuration(Of CountryOptions)

        <DisplayName("Povolené státy")>
        <Category("Regionální nastavení")>
        <Description("Státy, které se zobrazí například při registraci v eshopu")>
        <CustomEditor(CustomEditors.CountryMultiSelectorEditor)>
        <CustomConverter(CustomConverters.CountryMultiSelectorConverter)>
        Public Property SupportedCountries As List(Of Integer)
            Get
                ' Country identifiers are kept as a list of plain integers. The multi-selector
                ' editor and converter handle presenting them in the grid.
                Return GetValueIntegerList(6009091001L)
            End Get
            Set(value As List(Of Integer))
                SetValueIntegerList(6009091001L, value)
            End Set
        End Property

        <DisplayName("Split payment aktivní")>
        <Category("Regionální nastavení")>
        <Description("Split payment aktivní")>
        Public Property SplitPaymentActive As Boolean
            Get
                ' Off by default. SplitPaymentPriceCond below only applies as a threshold
                ' alongside this switch.
                Return GetValueBoolean(SettingsCodes.SplitPaymentActive, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.SplitPaymentActive, value)
            End Set
        End Property

        <DisplayName("Split payment od částky")>
        <Category("Regionální nastavení")>
        <Description("Split payment bude aktivní pouze pro doklady přesahující nastavenou částku")>
        Public Property SplitPaymentPriceCond As Integer
            Get
                ' Integer amount with default 0, so fractional thresholds cannot be stored.
                Return GetValueInteger(SettingsCodes.SplitPaymentPriceCond, 0)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.SplitPaymentPriceCond, value)
            End Set
        End Property

        <DisplayName("Regionální nastavení dokladů")>
        <Category("Regionální nastavení")>
        <Description("Nastaví chování systému platné pro daný region (zakrouhlení cen, způsoby výpočtu DPH)")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property DocumentsCountryModel As CountryModels
            Get
                ' Enum persisted as an integer with default 0. Changing CountryModels numbering
                ' would alter stored choices.
                Return CType(GetValueInteger(SettingsCodes.DocumentsCountryModel, 0), CountryModels)
            End Get
            Set(value As CountryModels)
                SetValueInteger(SettingsCodes.DocumentsCountryModel, value)
            End Set
        End Property

        <CustomEditor(CustomEditors.LanguagePropertyEditor)>
        <CustomConverter(CustomConverters.LanguagePropertyConverter)>
        <DisplayName("Výchozí jazyk systému")>
        <Category("Regionální nastavení")>
        <Description("")>
        Public Property DefaultLanguage As Languages
            Get
                ' Default 0 cast to Languages. The language editor and converter attributes handle
                ' grid presentation.
                Return CType(GetValueInteger(SettingsCodes.DefaultLanguage, 0), Languages)
            End Get
            Set(value As Languages)
                SetValueInteger(SettingsCodes.DefaultLanguage, value)
            End Set
        End Property

        <DisplayName("Umístění systémových překladů")>
        <Category("Fyzická cesta k překladům na lokálním disku (při změně vyžaduje restart ERP).")>
        <Description("")>
        Public Property TranslationLocationPath As String
            Get
                ' Read and written through GetValueNString/SetValueNString, not the GetValueString
                ' pair used elsewhere. Use the same pair when accessing this key from other code.
                Return GetValueNString(6009090033L, "")
            End Get
            Set(value As String)
                SetValueNString(6009090033L, value)
            End Set
        End Property

        <DisplayName("Datum pro účetní export a import")>
        <Category("Formát data a času")>
        <Description("")>
        Public Property AccountingDateFormat As String
            Get
                ' Default is a .NET custom format string: zero-padded day, zero-padded month and
                ' four-digit year, separated by dots.
                Return GetValueString(199000560L, "dd.MM.yyyy")
            End Get
            Set(value As String)
                SetValueString(199000560L, value)
            End Set
        End Property

        <DisplayName("Datum pro EDI export a import")>
        <Category("Formát data a času")>
        <Description("")>
        Public Property EDIDateFormat As String
            Get
                ' Same default pattern as the accounting format, kept under its own key so it can
                ' be changed independently.
                Return GetValueString(199000568L, "dd.MM.yyyy")
            End Get
            Set(value As String)
                SetValueString(199000568L, value)
            End Set
        End Property

        <DisplayName("Datum pro seznamy dopravců")>
        <Category("Formát data a času")>
        <Description("")>
        Public Property TransportationDateFormat As String
            Get
                ' Third independent date format with the same default pattern.
                Return GetValueString(199000569L, "dd.MM.yyyy")
            End Get
            Set(value As String)
                SetValueString(199000569L, value)
            End Set
        End Property

        <DisplayName("Datum - dlouhý")>
        <Category("Formát data a času (aktivní jazyk)")>
        <Description("")>
        Public ReadOnly Property CurrentLongDatePreview As String
            Get
                ' Computed from the current clock on each read and never stored. It only shows how
                ' the pattern in Culture.DateTime.LongDate renders, and it has no setter.
                Return Date.Now.ToString(Global.Ixleza.ElvaLia.Culture.DateTime.LongDate)
            End Get
        End Property

        <DisplayName("Čas - dlouhý")>
        <Category("Formát data a času (aktivní jazyk)")>
        <Description("")>
        Public ReadOnly Property CurrentLongTimePreview As String
            Get
                ' Live preview using the LongTime pattern; nothing is persisted.
                Return Date.Now.ToString(Global.Ixleza.ElvaLia.Culture.DateTime.LongTime)
            End Get
        End Property

        <DisplayName("Datum a čas - dlouhý")>
        <Category("Formát data a času (aktivní jazyk)")>
        <Description("")>
        Public ReadOnly Property CurrentLongDateTimePreview As String
            Get
                ' Live preview using the LongDateTime pattern.
                Return Date.Now.ToString(Global.Ixleza.ElvaLia.Culture.DateTime.LongDateTime)
            End Get
        End Property

        <DisplayName("Datum - krátký")>
        <Category("Formát data a času (aktivní jazyk)")>
        <Description("")>
        Public ReadOnly Property CurrentShortDatePreview As String
            Get
                ' Live preview using the ShortDate pattern.
                Return Date.Now.ToString(Global.Ixleza.ElvaLia.Culture.DateTime.ShortDate)
            End Get
        End Property

        <DisplayName("Čas - krátký")>
        <Category("Formát data a času (aktivní jazyk)")>
        <Description("")>
        Public ReadOnly Property CurrentShortTimePreview As String
            Get
                ' Live preview using the ShortTime pattern.
                Return Date.Now.ToString(Global.Ixleza.ElvaLia.Culture.DateTime.ShortTime)
            End Get
        End Property

        <DisplayName("Datum a čas - krátký")>
        <Category("Formát data a času (aktivní jazyk)")>
        <Description("")>
        Public ReadOnly Property CurrentShortDateTimePreview As String
            Get
                ' Live preview using the ShortDateTime pattern. Like the other five previews, it
                ' changes each time it is read.
                Return Date.Now.ToString(Global.Ixleza.ElvaLia.Culture.DateTime.ShortDateTime)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Two credential strings with no grid attributes. Their defaults are fixed non-empty literals.
    ''' </summary>
    Public Class Translation
        Inherits Configuration(Of Translation)

        Public Property MicrosoftBINGClientID() As String
            Get
                ' The default argument is non-empty text, so an unset value is not an empty
                ' string. A check for empty will not detect it.
                Return GetValueString(SettingsCodes.MicrosoftBINGClientID, "YOUR_CLIENT_ID")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.MicrosoftBINGClientID, value)
            End Set
        End Property

        Public Property MicrosoftBINGClientSecret() As String
            Get
                ' Same pattern as the client ID: a non-empty literal is passed as the default.
                Return GetValueString(SettingsCodes.MicrosoftBINGClientSecret, "YOUR_CLIENT_SECRET")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.MicrosoftBINGClientSecret, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Decimal-place settings: a general digit count, a currency-indexed view of it, and a separate
    ''' VAT digit count.
    ''' </summary>
    Public Class Rounding
        Inherits Configuration(Of Rounding)

        <Browsable(True)>
        <DisplayName("Desetinné místa (obecně)")>
        <Category("")>
        <Description("")>
        Public Property CurrencyDigits As Integer
            Get
                ' Reads with default 2, then replaces any value that is not positive. Stored 3
                ' yields 3, while stored 0 or -1 yields 2, so zero decimals cannot be obtained
                ' through this getter even though the setter writes any integer.
                Dim result = GetValueInteger(1990100193L, 2)

                If result > 0 Then
                    Return result
                Else
                    Return 2
                End If
            End Get
            Set(value As Integer)
                SetValueInteger(1990100193L, value)
            End Set
        End Property

        ''' <summary>
        ''' The getter ignores the Currency argument and returns the parameterless CurrencyDigits.
        ''' Any currency therefore reports the general digit count.
        ''' </summary>
        Public Property CurrencyDigits(Currency As ElvaLia.Culture.Currencies) As Integer
            Get
                Return CurrencyDigits
            End Get
            Set(value As Integer)

            End Set
        End Property

        ''' <summary>
        ''' The rounding digits of a currency, read as O()(Currency): CurrencyDigits(Currency).
        ''' </summary>
        Default Public ReadOnly Property Item(Currency As ElvaLia.Culture.Currencies) As Integer
            Get
                ' Because this is the default property, a Rounding instance can be indexed
                ' directly by currency. It forwards to the overload above, so it returns the same
                ' positive general value for every currency.
                Return CurrencyDigits(Currency)
            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Desetinné místa (DPH)")>
        <Category("")>
        <Description("")>
        Public Property RoundingDigitsVAT As Integer
            Get
                ' Unlike CurrencyDigits, this value is returned exactly as stored, with no check
                ' that it is positive.
                Return GetValueInteger(199020001L, 2)

            End Get
            Set(value As Integer)
                SetValueInteger(199020001L, value)
            End Set
        End Property
    End Class

End Namespace
