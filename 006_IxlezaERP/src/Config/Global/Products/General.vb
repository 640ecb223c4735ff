Imports System.ComponentModel
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Prices.Policy
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Config.Global.Products

    ''' <summary>
    ''' Nastavení produktů
    ''' </summary>
    <ConfigurableByBranch>
    Public Class General
        Inherits Configuration(Of General)

        ''' <summary>Nastavení exportů</summary>
        <DisplayName("Nastavení exportů")> <Category("Export")> <Description("XML feed, sitemap a další")> <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Exports As [Export]
            Get
                ' Sub-groups like this one have no setting code here: the nested configuration
                ' type is obtained through Configuration(Of T).Inherit with this instance, and
                ' ExpandableClassConverter lets the grid show it as a node that can be expanded in
                ' place.
                Return Configuration(Of [Export]).Inherit(Me)
            End Get
        End Property

        ''' <summary>Nastavení hledání</summary>
        <DisplayName("Nastavení hledání (podle čísla)")> <Category("Hledání")> <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property SearchCode As SearchCode
            Get
                ' Returned the same way as Exports, so its values are read and written through the
                ' nested type rather than through this class.
                Return Configuration(Of SearchCode).Inherit(Me)
            End Get
        End Property

        ''' <summary>Nastavení dodacích časů</summary>
        <DisplayName("Nastavení dodacích časů")> <Category("Dodací časy")> <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property DeliveryTimes As DeliveryTimes
            Get
                Return Configuration(Of DeliveryTimes).Inherit(Me)
            End Get
        End Property

        ''' <summary>Nastavení mezipaměti</summary>
        <DisplayName("Nastavení mezipaměti")> <Category("Výkon")> <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Performance As Performance
            Get
                Return Configuration(Of Performance).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' The whole selection is kept as one string under a single setting code, and the selector
        ''' editor and converter attributes handle moving between that string and the chosen
        ''' warehouses; when nothing is stored, the getter returns an empty string.
        ''' </summary>
        <CustomEditor(CustomEditors.MultiWarehouseSelectorEditor)>
        <CustomConverter(CustomConverters.MultiWarehouseSelectorConverter)>
        <Browsable(True)> <DisplayName("Povolené sklady")> <Category("IXLEZA EDI")> <Description("Výběr povolených ostatních skladů pro určení skladového množství při dotazu partnera pomocí EDI (hlavní sklad vybraného partnera nebude započítán)")>
        Public Property AllowedStocksForIxlezaEDI As String
            Get
                ' Unlike the card-creation settings below, this code comes from the SettingsCodes
                ' constants and not from a literal number.
                Return GetValueString(SettingsCodes.WarehouseModule_AllowedStocksForEDI, "")
            End Get
            Set
                SetValueString(SettingsCodes.WarehouseModule_AllowedStocksForEDI, Value)
            End Set
        End Property

        ''' <summary>
        ''' The Global. prefix anchors the type name at the root namespace, so it cannot be resolved
        ''' against this class's own Warehouse property or the enclosing Config.Global namespace.
        ''' </summary>
        <DisplayName("Nastavení pro WMS")> <Category("WMS (terminály)")> <Description("Nastavení pro správu skladu a skladové terminály")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property WMS As Global.Ixleza.ERP.Config.[Global].Warehouse.Warehouse
            Get
                Return Configuration(Of Global.Ixleza.ERP.Config.[Global].Warehouse.Warehouse).Inherit(Me)
            End Get
        End Property

        ''' <summary>Nastavení skladu</summary>
        <DisplayName("Možnosti skladů")> <Category("Nastavení skladů")> <Description("Přednastavené sklady, příjem na vedlejší sklad a další.")> <ConfigurableByBranch> <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Warehouse As Global.Ixleza.ERP.Config.[Global].Warehouse.WarehousesOptions
            Get
                ' Carries its own ConfigurableByBranch attribute in addition to the one on the
                ' class, and like the other groups it has no setter because its values live in the
                ' nested type.
                Return Configuration(Of Global.Ixleza.ERP.Config.[Global].Warehouse.WarehousesOptions).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Values returned by UvolneniObjednavky; an unset key reads the default 0, which is
        ''' Disabled, and _NA is marked Browsable(False) so it stays out of lists that honour that
        ''' attribute.
        ''' </summary>
        Public Enum OrderReleaseInterval
            <Browsable(False)>
            [_NA] = -1

            <Description("Vypnuto")>
            Disabled = 0

            <Description("Uvolnit ihned po přijetí")>
            Immediate = 1

            <Description("Uvolnit v nastaveném intervalu")>
            Interval = 2
        End Enum

        ''' <summary>
        ''' No range check is applied, so a stored negative number is returned as is, and an unset
        ''' value gives 0.
        ''' </summary>
        <DisplayName("Tolerance archivovaných pozic ve dnech")> <Category("Inventura")>
        <Description("Udává stáří (ve dnech) archivovaných pozic, které mají být při inventuře prohledávány.")>
        Public Property ArchivedLocationsToleranceInDays As Integer
            Get
                Return GetValueInteger(SettingsCodes.WMSArchivedLocationsToleranceInDays, 0)
            End Get
            Set
                SetValueInteger(SettingsCodes.WMSArchivedLocationsToleranceInDays, Value)
            End Set
        End Property

        ''' <summary>
        ''' The numbering skips 1, and -2 is not a member, which lets the per-warehouse lookup use
        ''' -2 as its "no warehouse value" marker without colliding with any real choice.
        ''' </summary>
        Public Enum WhsLocationSystem
            <Description("Žádný")>
            [_NA] = -1
            <Description("Rozšířený (mapa skladu)")>
            Extended = 0
            <Description("Základní (textové pozice)")>
            Simple = 2
            <Description("Dynamický (pouze s terminály)")>
            [Dynamic] = 3
        End Enum

        ''' <summary>
        ''' The per-warehouse value, an overload of the parameterless LocationSystem below, which
        ''' is the global value it falls back to.
        ''' </summary>
        <DisplayName("Poziční systém")> <Category("WMS (poziční systém)")>
        <Description("Typ pozičního systému, používaného v systému (nastavení lze upravit pro každý sklad samostatně v dialogu nastavení skladu).")> <CustomConverter(CustomConverters.EnumDescConverter)>
        Public ReadOnly Property LocationSystem(IDSklad As Integer) As WhsLocationSystem
            Get
                ' ISNULL turns a NULL column into -2, and ScalarInt32 is given -2 as its default,
                ' so both the "column empty" and the "default used" cases come out as the same
                ' marker; the warehouse ID is appended to the SQL as integer text.
                Using c As New SQLCommand("SELECT isnull(WhsLocationSystem,-2) FROM PROVOZOVNY_CIS_Sklady WHERE ID=" & IDSklad)
                    Dim result As Integer = c.ScalarInt32(-2)

                    ' For example, a warehouse row with WhsLocationSystem = 3 returns Dynamic,
                    ' while a NULL column gives -2 and the parameterless LocationSystem value
                    ' reached through O() is used instead.
                    If (result = -2) Then
                        Return O().LocationSystem
                    Else
                        ' The Integer is handed back as the enum by implicit conversion, so a
                        ' column value that is no member, such as 1, passes through unchanged.
                        Return result
                    End If

                End Using

            End Get
        End Property

        <DisplayName("Poziční systém")> <Category("WMS (poziční systém)")>
        <Description("Typ pozičního systému, používaného v systému (nastavení lze upravit pro každý sklad samostatně v dialogu nastavení skladu).")> <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property LocationSystem As WhsLocationSystem
            Get
                ' When nothing is stored, the default 0 maps to Extended, which is the value every
                ' warehouse without its own column value ends up with through the overload above.
                Return GetValueInteger(SettingsCodes.Warehouse_LocationSystem, 0)
            End Get
            Set
                SetValueInteger(SettingsCodes.Warehouse_LocationSystem, Value)
            End Set
        End Property

        ''' <summary>
        ''' The per-warehouse overload uses -2 as its sentinel in the same way as WhsLocationSystem,
        ''' so neither enum may gain a member with that value.
        ''' </summary>
        Public Enum WhsLocationLevel
            <Description("Nenastaveno")>
            [_NA] = -1

            <Description("Na úrovni produkty (dodavatel)")>
            OnProduct = 0

            <Description("Na úrovni skupiny (katalogová karta)")>
            OnGroup = 1
        End Enum

        ''' <summary>
        ''' Per-warehouse counterpart of the LocationLevel property below, read from the
        ''' WhsLocationLevel column of the same warehouse table.
        ''' </summary>
        Public ReadOnly Property LocationLevel(IDSklad As Integer) As WhsLocationLevel
            Get
                Using c As New SQLCommand("SELECT isnull(WhsLocationLevel,-2) FROM PROVOZOVNY_CIS_Sklady WHERE ID=" & IDSklad)
                    Dim result As Integer = c.ScalarInt32(-2)
                    ' Same fallback as the location-system overload, written inline: a column
                    ' value of 1 yields OnGroup, and a NULL column (read as -2) takes the value
                    ' from the parameterless LocationLevel through O().
                    Return If(result = -2, O().LocationLevel, result)
                End Using

            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Poziční systém (úroveň)")> <Category("WMS (poziční systém)")>
        <Description("Úroveň pozičního systému (skladová karty skupina (katalogová karta), skladová karta (dodavatel)), používaného v systému (nastavení lze upravit pro každý sklad samostatně v dialogu nastavení skladu).")> <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property LocationLevel As WhsLocationLevel
            Get
                ' An unset value gives 0, which is OnProduct.
                Return GetValueInteger(SettingsCodes.Warehouse_LocationLevel, 0)
            End Get
            Set
                SetValueInteger(SettingsCodes.Warehouse_LocationLevel, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Vzor pozičního čísla")> <Category("WMS (poziční systém)")>
        <Description("Vzorec pro skládání pozičního čísla. Výchozí vzorec je [PA]-[RA]-[RE]-[PO]-[O]" & vbCrLf &
                     "[S] = sektor ... [PA] = patro ... [U] = ulice ... [RA] = řada ... [RE] = regál ... [PO] = police ... [O] = oddíl ... [OP] = oddíl police")>
        Public Property PositionPattern As String
            Get
                ' The default pattern is passed to the reader and also checked again below,
                ' because a stored value may exist and still be an empty string.
                Dim pattern As String = GetValueString(SettingsCodes.Warehouse_PositionPattern, "[PA]-[RA]-[RE]-[PO]-[O]")

                ' So both "never saved" and "saved as empty" give "[PA]-[RA]-[RE]-[PO]-[O]", while
                ' any non-empty stored pattern is returned exactly as saved, with no check of its
                ' tokens.
                If (pattern = "") Then
                    Return "[PA]-[RA]-[RE]-[PO]-[O]"
                Else
                    Return pattern
                End If
            End Get
            Set
                SetValueString(SettingsCodes.Warehouse_PositionPattern, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Způsob výběru pozic pro expedici")> <Category("WMS (expedice)")>
        <Description("Pokud se zboží vyskytuje na více pozicích, je možné zvolit způsob výběru pozic, ze kterých se bude vydávat.")> <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property ReleaseSelectingLocationsType As SelectingLocationsType
            Get
                ' The enum type is declared elsewhere; an unset value reads as 0 and is converted
                ' implicitly, with no range check.
                Return GetValueInteger(SettingsCodes.Warehouse_ReleaseLocationOrder, 0)
            End Get
            Set
                SetValueInteger(SettingsCodes.Warehouse_ReleaseLocationOrder, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Typ textu pozice pro řazení expedice")> <Category("WMS (expedice)")>
        <Description("")> <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property LocationTextTypeForSort As LocationTextTypeForSort
            Get
                ' Like the release setting above, a stored 0 or a value that is no member is
                ' handed back without a check.
                Return GetValueInteger(SettingsCodes.Warehouse_LocationTextTypeForSort, 0)
            End Get
            Set
                SetValueInteger(SettingsCodes.Warehouse_LocationTextTypeForSort, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Použít vždy přijímací pozice")> <Category("WMS (expedice)")>
        <Description("Platí pouze pro Způsob výběru pozic pro expedici = Nejmenší počet pozic.")>
        Public Property AlwaysUseReceivingPositions As Boolean
            Get
                ' This flag and the two after it are only stored here; nothing in this class
                ' checks them against ReleaseSelectingLocationsType, so any combination can be
                ' saved.
                Return GetValueBoolean(SettingsCodes.Warehouse_AlwaysUseReceivingPositions, False)
            End Get
            Set
                SetValueBoolean(SettingsCodes.Warehouse_AlwaysUseReceivingPositions, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Použít vždy vychystávací pozice")> <Category("WMS (expedice)")>
        <Description("Platí pouze pro Způsob výběru pozic pro expedici = Nejmenší počet pozic.")>
        Public Property AlwaysUsePickingPositions As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Warehouse_AlwaysUsePickingPositions, False)
            End Get
            Set
                SetValueBoolean(SettingsCodes.Warehouse_AlwaysUsePickingPositions, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Použít paletové pozice pouze pokud je to nezbytné")> <Category("WMS (expedice)")>
        <Description("Platí pouze pro Způsob výběru pozic pro expedici = Nejmenší počet pozic.")>
        Public Property UsePalletPositionsOnlyIfNecessary As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.Warehouse_UsePalletPositionsOnlyIfNecessary, False)
            End Get
            Set
                SetValueBoolean(SettingsCodes.Warehouse_UsePalletPositionsOnlyIfNecessary, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Uzamknout výdejku po tisku")> <Category("WMS (expedice)")>
        <Description("Provede uzamčení výdejky proti editaci po provedení tisku.")>
        Public Property UzamknoutDokladPoTisku As Boolean
            Get
                ' The setting code here is a plain literal, as for several properties below;
                ' changing such a number points the property at a different stored value, and
                ' whatever was saved under the old number would no longer be read.
                Return GetValueBoolean(2082164, False)
            End Get
            Set
                SetValueBoolean(2082164, Value)
            End Set
        End Property

        ''' <summary>
        ''' Indexed property: there is one stored value per pair of order type and warehouse, and
        ''' the key is made from both IDs.
        ''' </summary>
        Public Property UvolneniObjednavky(IDTyp As ERP.Documents.Orders.Customer.DruhObjednavky, IDSklad As Integer) As OrderReleaseInterval
            Get
                ' The prefix and the numeric texts of both IDs are joined as strings and then
                ' converted to Long by implicit conversion; for example, IDTyp = 2 and IDSklad =
                ' 15 give "601177215", which is the key 601177215.
                Dim id As Long = "601177" & IDTyp & IDSklad
                ' An unset key gives 0, which is OrderReleaseInterval.Disabled.
                Return GetValueInteger(id, 0)
            End Get
            Set
                ' The setter must build the key exactly like the getter, or values would be
                ' written where the getter never looks.
                Dim id As Long = "601177" & IDTyp & IDSklad
                SetValueInteger(id, Value)
            End Set
        End Property

        ''' <summary>
        ''' Per-warehouse page size, with the key built by appending the warehouse ID to the prefix.
        ''' </summary>
        Public Property PolozkyNaStranku(IDSklad As Integer) As Integer
            Get
                ' For example, IDSklad = 4 gives "60117604", which is the key 60117604.
                Dim id As Long = "6011760" & IDSklad
                Dim value As Integer = GetValueInteger(id, 20)


                ' Both an unset key and a stored value below 1 yield 20, so callers never receive
                ' a zero or negative page size.
                Return If(value < 1, 20, value)
            End Get
            Set
                Dim id As Long = "6011760" & IDSklad
                SetValueInteger(id, Value)
            End Set
        End Property

        Public Property VychoziTiskopisExpedicnihoListu(IDSklad As Integer) As Integer
            Get
                ' Same per-warehouse key scheme with a different prefix, such as "60127604" for
                ' warehouse 4.
                Dim id As Long = "6012760" & IDSklad
                Dim value As Integer = GetValueInteger(id, -1)

                ' Stored values below 1, including 0, all come back as -1, so -1 is the only "no
                ' value" result callers need to test for.
                Return If(value < 1, -1, value)
            End Get
            Set
                Dim id As Long = "6012760" & IDSklad
                SetValueInteger(id, Value)
            End Set
        End Property

        Public Property VychoziPrintServer(IDSklad As Integer) As String
            Get
                Dim id As Long = "6013760" & IDSklad
                ' Per-warehouse string under the "6013760" prefix; an unset key gives an empty
                ' string.
                Return GetValueString(id, "")
            End Get
            Set
                Dim id As Long = "6013760" & IDSklad
                SetValueString(id, Value)
            End Set
        End Property

        ''' <summary>
        ''' This flag and the two after it follow one pattern: a per-warehouse Boolean whose key is
        ''' its own prefix plus the warehouse ID, defaulting to False.
        ''' </summary>
        Public Property SplitBySektor(IDSklad As Integer) As Boolean
            Get
                ' For example, IDSklad = 8 gives the key 60137628.
                Dim id As Long = "6013762" & IDSklad
                Return GetValueBoolean(id, False)
            End Get
            Set
                Dim id As Long = "6013762" & IDSklad
                ' The lower-case value refers to the same implicit setter parameter as Value,
                ' because Visual Basic identifiers ignore case.
                SetValueBoolean(id, value)
            End Set
        End Property

        Public Property SplitByTransport(IDSklad As Integer) As Boolean
            Get
                Dim id As Long = "6013763" & IDSklad
                ' Differs from SplitBySektor only in the prefix "6013763", so a warehouse has
                ' three separate split flags stored side by side.
                Return GetValueBoolean(id, False)
            End Get
            Set
                Dim id As Long = "6013763" & IDSklad
                SetValueBoolean(id, value)
            End Set
        End Property

        Public Property SplitByCustomer(IDSklad As Integer) As Boolean
            Get
                Dim id As Long = "6013764" & IDSklad
                ' Third split flag, under the prefix "6013764", with the same default of False.
                Return GetValueBoolean(id, False)
            End Get
            Set
                Dim id As Long = "6013764" & IDSklad
                SetValueBoolean(id, value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Prefix kódu produktové karty")> <Category("Vytváření karet")>
        <Description("Prefix kódu pro kartu produktu (karta dodavatele uvnitř katalogové karty). Kódy produktů slouží pro interní účely a nelze je editovat.")>
        Public Property CreateProductPrefix As String
            Get
                ' An unset value gives an empty prefix; the string is returned without trimming or
                ' checking.
                Return GetValueString(171017, "")
            End Get
            Set
                SetValueString(171017, Value)
            End Set
        End Property

        <DisplayName("Délka kódu produktové karty")> <Category("Vytváření karet")>
        <Description("Délka kódu pro kartu produktu (karta dodavatele uvnitř katalogové karty). Kódy produktů slouží pro interní účely a nelze je editovat.")>
        Public Property CreateProductCharCount As Integer
            Get
                ' Card-code length, with 9 passed as the default for an unset key.
                Dim value As Integer = GetValueInteger(171018, 9)

                ' A stored 0 is also treated as unset, so 0 gives 9, while for example a stored 12
                ' gives 12; negative values pass through.
                If (value = 0) Then value = 9

                Return value
            End Get
            Set
                SetValueInteger(171018, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Výchozí sazba DPH (zboží)")> <Category("Vytváření karet")>
        <Description("Výchozí sazba DPH pro nově založenou kartu zboží (katalogová karta).")>
        <CustomEditor(CustomEditors.VATSelectorEditor), CustomConverter(CustomConverters.VATSelectorConverter)>
        Public Property KartaProduktuDPHSazba As Integer
            Get
                ' The initial -1 is overwritten at once by the read below, which has its own
                ' default of -1.
                Dim value As Integer = -1

                value = GetValueInteger(17, -1)

                ' A stored 0 is folded into -1, so both unset and zero come back as -1, the "no
                ' VAT rate selected" value the selector editor works with; any other ID is
                ' returned unchanged.
                If (value = 0) Then value = -1

                Return value
            End Get
            Set
                SetValueInteger(17, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Výchozí sazba DPH (služba)")> <Category("Vytváření karet")>
        <Description("Výchozí sazba DPH pro nově založenou nezbožovou kartu (karta služby)")>
        <CustomEditor(CustomEditors.VATSelectorEditor), CustomConverter(CustomConverters.VATSelectorConverter)>
        Public Property KartaSluzbyDPHSazba As Integer
            Get
                Dim value As Integer = -1

                ' Same read-then-normalize pattern as the goods VAT rate, under its own code:
                ' unset or 0 gives -1.
                value = GetValueInteger(18, -1)

                If (value = 0) Then value = -1

                Return value
            End Get
            Set
                SetValueInteger(18, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Výchozí měrná jednotka (zboží)")> <Category("Vytváření karet")>
        <Description("Výchozí měrná jednotka pro nově založenou kartu zboží (katalogová karta).")>
        <CustomEditor(CustomEditors.MeasureUnitsSelectorEditor), CustomConverter(CustomConverters.MeasureUnitsSelectorConverter)>
        Public Property KartaProduktuMerneJednotky As Integer
            Get
                Dim value As Integer = -1

                ' Same normalization for the measure-unit ID: unset or 0 gives -1, and any other
                ' ID passes through.
                value = GetValueInteger(21, -1)

                If (value = 0) Then value = -1

                Return value
            End Get
            Set
                SetValueInteger(21, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Výchozí měrná jednotka (služby)")> <Category("Vytváření karet")>
        <Description("Výchozí měrná jednotka pro nově založenou nezbožovou kartu (karta služby)")>
        <CustomEditor(CustomEditors.MeasureUnitsSelectorEditor), CustomConverter(CustomConverters.MeasureUnitsSelectorConverter)>
        Public Property KartaSluzbyMerneJednotky As Integer
            Get
                Dim value As Integer = -1

                ' Service-card counterpart of the property above, with the same handling of unset
                ' and zero values.
                value = GetValueInteger(22, -1)

                If (value = 0) Then value = -1

                Return value
            End Get
            Set
                SetValueInteger(22, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Vyžadovat objednací kód")> <Category("Vytváření karet")>
        <Description("Vyžadovat zadání objednacího kódu dodavatele při zavádění nové karty")>
        Public Property VyzadovatObjednaciCislo As Boolean
            Get
                ' The flag is only stored and read here; an unset value gives False.
                Return GetValueBoolean(2002189, False)
            End Get
            Set
                SetValueBoolean(2002189, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Neodstraňovat mezery")> <Category("Import a synchronizace")>
        <Description("Při synchronizaci nebo importu. Týká se čísla skupiny a OE čísel.")>
        Public Property SyncNeorezavatMezery As Boolean
            Get
                ' This flag and SyncByTecDocCode below both default to False when unset.
                Return GetValueBoolean(2002190, False)
            End Get
            Set
                SetValueBoolean(2002190, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Synchronizovat přes kód TecDocu a ID výrobce Tecdocu")> <Category("Import a synchronizace")>
        <Description("Při synchronizaci se (při tomto zapnutém nastavení) nepoužívá kód zboží a výrobce, ale použije se kód TecDocu a IDčko výrobce TecDocu. Ze zdroje se použijí jen karty z aktuálního TecDocu. Zatím funguje pro synchronizaci OE čísel a modelů aut.")>
        Public Property SyncByTecDocCode As Boolean
            Get
                Return GetValueBoolean(2002191, False)
            End Get
            Set
                SetValueBoolean(2002191, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Primární dodavatel")> <Category("Příjem a výdej")>
        <Description("Obvykle karta vlastní firmy, která bude použita jako dodavatel například při naskladňování z výroby nebo inventury.")>
        <CustomEditor(CustomEditors.SupplierSelectorEditor), CustomConverter(CustomConverters.SupplierSelectorConverter)>
        Public Property IDDodavatelPrimarni As Integer
            Get
                Dim value As Integer = -1

                ' Supplier ID, read with -1 as the default for an unset key.
                value = GetValueInteger(220051, -1)

                ' A stored 0 also becomes -1, so callers see -1 both when no supplier was chosen
                ' and when 0 was saved.
                If (value = 0) Then value = -1

                Return value
            End Get
            Set
                SetValueInteger(220051, Value)
            End Set
        End Property

        ''' <summary>
        ''' The property is declared As Object although it returns the Currencies group, so a caller
        ''' must cast the result to Currencies to reach its members.
        ''' </summary>
        <DisplayName("Nastavení měn")> <Category("Nastavení cen")> <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Currencies As Object
            Get
                Return Configuration(Of Currencies).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <DisplayName("Používat nákupní cenu 2")> <Category("Nastavení cen")>
        <Description("Při importu nebo aktualizaci ceníku dodavatele se do karty produktu zapíše nákupní cena bez přirážky nebo slevy nastavené v kartě dodavatele.")>
        Public Property PouzivatNakupniCenu2 As Boolean
            Get
                ' An unset value gives False.
                Return GetValueBoolean(2002163, False)
            End Get
            Set
                SetValueBoolean(2002163, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Nezvyšovat MOC u zamčených karet")> <Category("Nastavení cen")>
        <Description("Pokud je katalogová karta uzamčena a zároveň je ve skupině, kde je nastaveno navýšení MOC, nebude u zamčených karet MOC navýšena.")>
        Public Property NotToIncreaseLockedProductEndPrice As Boolean
            Get
                Return GetValueBoolean(SettingsCodes.NotToIncreaseLockedProductEndPrice, False)
            End Get
            Set
                SetValueBoolean(SettingsCodes.NotToIncreaseLockedProductEndPrice, Value)
            End Set
        End Property

        ''' <summary>
        ''' Dynamický výpočet MOC pro katalogové karty podle přirážky nebo pravidel (použije se pouze pokud není nastavení fixní MOC přímo v katalogové kartě)
        ''' </summary>
        <Browsable(True)>
        <DisplayName("Dynamický výpočet MOC")> <Category("Nastavení cen")>
        <Description("Dynamický výpočet MOC pro katalogové karty podle přirážky nebo pravidel (použije se pouze pokud není nastavení fixní MOC přímo v katalogové kartě)")>
        Public Property DynamicRetailPriceCalculation As Boolean
            Get
                ' Code 920000150 is a plain literal; an unset value gives False.
                Return GetValueBoolean(920000150, False)
            End Get
            Set
                SetValueBoolean(920000150, Value)
            End Set
        End Property

        ''' <summary>
        ''' Pokud je skladové množství položky, kterou chceme přepsat větší než nula, tak se její cena nepřepíše.
        ''' </summary>
        <Browsable(True)>
        <DisplayName("Přepisovat ceny skladem")> <Category("Nastavení cen")>
        <Description("Při importu/synchronizaci cen přepisovat nákupní cenu i u položek, které jsou aktuálně skladem. ")>
        Public Property PrepisovatCenySkladem As Boolean
            Get
                ' An unset value gives False.
                Return GetValueBoolean(920000100, False)
            End Get
            Set
                SetValueBoolean(920000100, Value)
            End Set
        End Property

        ''' <summary>
        ''' FIFO is the enum's only member, and its value 1 is what the pricing property below
        ''' stores and returns by default.
        ''' </summary>
        Public Enum MetodyVypoctuVydejniCeny
            <Description("FIFO")>
            FIFO = 1
        End Enum

        ''' <summary>
        ''' Metoda výpočtu skladové (výdejní) ceny při výdeji zboží ze skladu
        ''' </summary>
        <Browsable(True)>
        <DisplayName("Výpočet výdejní ceny")> <Category("Nastavení cen")>
        <Description("Způsob výpočtu skladové (výdejní) ceny při výdeji zboží ze skladu ")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property VypocetVydejniCeny As MetodyVypoctuVydejniCeny
            Get
                ' The initial FIFO is overwritten at once by the read on the next line.
                Dim value As MetodyVypoctuVydejniCeny = MetodyVypoctuVydejniCeny.FIFO

                ' With 1 as the default, an unset key already reads as FIFO.
                value = GetValueInteger(14, 1)

                ' A stored 0 is also turned into FIFO; any other stored number is returned as the
                ' enum by implicit conversion.
                If (value = 0) Then Return MetodyVypoctuVydejniCeny.FIFO Else Return value
            End Get
            Set
                ' Since FIFO is the only member, the value written is the constant 1, the only
                ' value the enum can hold.
                SetValueInteger(14, 1)
            End Set
        End Property

        ''' <summary>
        ''' Indexed by price level: each level maps to its own setting code, and the stored number
        ''' is returned as an Integer.
        ''' </summary>
        Public Property PravidloReferencniCenySkupiny(Level As RefferencePriceLevel) As Integer
            Get
                ' The key starts at 105 and only RefferencePriceLevel.Price2 switches it to
                ' 1901905, so BaseLevel and any other level share code 105.
                Dim id As Long = 105
                Select Case Level
                    Case RefferencePriceLevel.BaseLevel
                        id = 105
                    Case RefferencePriceLevel.Price2
                        id = 1901905
                End Select

                Dim value As Integer = -1

                value = GetValueInteger(id, -1)


                ' A stored 0 and an unset key both give -1.
                If (value = 0) Then Return -1 Else Return value
            End Get
            Set
                ' The setter repeats the getter's level-to-code mapping; the two Select blocks
                ' must stay identical, or a value would be saved under a code the getter does not
                ' read.
                Dim id As Long = 105
                Select Case Level
                    Case RefferencePriceLevel.BaseLevel
                        id = 105
                    Case RefferencePriceLevel.Price2
                        id = 1901905
                End Select

                SetValueInteger(id, Value)
            End Set
        End Property

        Public Enum OchranaMinMarzeSkupiny
            <Description("Oproti ceně u dodavatele")>
            ProtiNCDodavatele = 1
            <Description("Oproti referenční ceně (katalogová karta)")>
            ProtiNCSkupiny = 2
        End Enum

        <Browsable(True)>
        <DisplayName("Ochrana minimální marže")> <Category("Nastavení cen")>
        <Description("Výchozí nastavení ochrany minimální marže při výpočtu prodejní ceny položky (podrobně lze nastavit ve správě cenové politiky).")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property OchranaMinimalniMarzeSkupiny As OchranaMinMarzeSkupiny
            Get
                ' The initial 1 is overwritten at once by the read below, whose default is -1.
                Dim value As Integer = 1

                value = GetValueInteger(SettingsCodes.OchranaMinimalniMarzeSkupiny, -1)

                ' Only a stored 0 is turned into ProtiNCDodavatele; an unset key gives -1 and any
                ' other stored number is returned unchanged.
                If (value = 0) Then Return OchranaMinMarzeSkupiny.ProtiNCDodavatele Else Return value
            End Get
            Set
                SetValueInteger(SettingsCodes.OchranaMinimalniMarzeSkupiny, Value)
            End Set
        End Property

        <Browsable(True)>
        <DisplayName("Způsob přidávání vázaných položek")> <Category("Produkty")> <Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property WayOfAddingChainedItems As WaysOfAddingChainedItems
            Get
                ' The enum type is declared elsewhere; an unset value gives 0.
                Return GetValueInteger(SettingsCodes.WayOfAddingChainedItems, 0)
            End Get
            Set
                SetValueInteger(SettingsCodes.WayOfAddingChainedItems, Value)
            End Set
        End Property

        Public Enum PriorityMinMaxZustatkuSkladovaKarta
            <Description("Skladová karta skupiny (katalogová karta)")>
            SkupinovaKarta = 1
            <Description("Skladová karta (dodavatel)")>
            SkladovaKarta = 2
            <Description("Skladová karta skupiny nebo dodavatele")>
            BezPriority = 3
        End Enum

        <Browsable(True)> <DisplayName("Používání min/max")> <Category("Skladové karty")> <Description("Způsob používání minimální a maximální zásoby. Možnost na úrovni skupiny (katalogové karty) znamená, že není minimum nastaveno na konkrétního dodavatele položky a vhodný dodavatel se vybírá při vytváření objednávky. Na skladovou kartu (dodavatele) znamená že minimum a maximum je nastaveno na položku a konkrétního dodavatele. Možná je i kombinace obou možností.")> <CustomConverter(CustomConverters.EnumDescConverter)>
        Public Property PrioritaMinMaxZustatkuSkladovaKarta As PriorityMinMaxZustatkuSkladovaKarta
            Get
                ' The stored integer is mapped to one of the three members; anything else,
                ' including the default 0 for an unset key, falls to BezPriority, so for example 2
                ' gives SkladovaKarta and 7 gives BezPriority.
                Select Case CType(GetValueInteger(SettingsCodes.Warehouse_MinMaxPriority, 0), PriorityMinMaxZustatkuSkladovaKarta)
                    Case PriorityMinMaxZustatkuSkladovaKarta.SkladovaKarta
                        Return PriorityMinMaxZustatkuSkladovaKarta.SkladovaKarta
                    Case PriorityMinMaxZustatkuSkladovaKarta.SkupinovaKarta
                        Return PriorityMinMaxZustatkuSkladovaKarta.SkupinovaKarta
                    Case PriorityMinMaxZustatkuSkladovaKarta.BezPriority
                        Return PriorityMinMaxZustatkuSkladovaKarta.BezPriority
                    Case Else
                        Return PriorityMinMaxZustatkuSkladovaKarta.BezPriority
                End Select
            End Get
            Set
                ' The setter stores whatever integer the enum holds, without the range mapping
                ' that the getter applies.
                SetValueInteger(SettingsCodes.Warehouse_MinMaxPriority, Value)
            End Set
        End Property

        <Browsable(True)> <DisplayName("Výchozí minimum")> <Category("Skladové karty")> <Description("Výchozí minimum nové skladové karty")>
        Public Property SkladovaKartaMinimum As Double
            Get
                ' The default minimum is stored as a Double; an unset key gives 0.
                Return GetValueDouble(19, 0)
            End Get
            Set
                SetValueDouble(19, Value)
            End Set
        End Property

        <Browsable(True)> <DisplayName("Výchozí maximum")> <Category("Skladové karty")> <Description("Výchozí maximum nové skladové karty")>
        Public Property SkladovaKartaMaximum As Double
            Get
                ' The default maximum is stored separately from the minimum under its own code,
                ' also 0 when unset, and nothing here checks that it is at least the minimum.
                Return GetValueDouble(20, 0)
            End Get
            Set
                SetValueDouble(20, Value)
            End Set
        End Property

    End Class

End Namespace
