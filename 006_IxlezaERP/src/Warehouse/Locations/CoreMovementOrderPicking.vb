' Integer enums here name the choices used by warehouse locations, zone-based order picking,
' packing and outbound positions. Each member carries a Czech DescriptionAttribute as its display
' label. Many enums also carry DefaultValueAttribute on the type, which is only metadata for
' designers and serializers; an unassigned variable of any of these enums still holds 0.
Imports System.ComponentModel

Namespace Warehouse.Locations

    ''' <summary>
    ''' The digit prefixing each label is not the enum value: Regular is 0 but is labelled "3 -".
    ''' Sorting the labels as text therefore orders Receiving, Picking, Regular, Pallet.
    ''' </summary>
    Public Enum PositionType As Integer
        <Description("3 - Běžná")>
        Regular = 0
        <Description("2 - Vychystávací")>
        Picking = 1
        <Description("1 - Přijímací")>
        Receiving = 2
        <Description("4 - Paletová")>
        Pallet = 3
    End Enum

    ''' <summary>
    ''' _NA at -1 marks an unset strategy; the three real strategies start at 0.
    ''' </summary>
    Public Enum SelectingLocationsType As Integer
        <Description("Nenastaveno")>
        _NA = -1
        <Description("Od nejbližší pozice")>
        NearestPositionFirst = 0
        <Description("Od nejstaršího napozicování")>
        OldestLocationFirst = 1
        <Description("Nejmenší počet pozic")>
        MinimumNumberOfPositions = 2
    End Enum

End Namespace

Namespace Warehouse.OrderPicking

    ''' <summary>
    ''' DefaultValue(-1) points designers at _NA, but a fresh variable is 0, which is
    ''' CatalogItemInfo.
    ''' </summary>
    <DefaultValue(-1)>
    Public Enum DesignType As Integer
        <Description("N/A")>
        _NA = -1
        <Description("Info o produktu")>
        CatalogItemInfo = 0
    End Enum

    <DefaultValue(0)>
    Public Enum DiagramSymbolType As Integer
        <Description("Zona")>
        Zone = 0
        <Description("Spojení")>
        ZoneConnection = 1
    End Enum

    <DefaultValue(0)>
    Public Enum DiagramViewType As Integer
        <Description("Kompaktní")>
        CompactView = 0
        <Description("Detailní")>
        DetailView = 1
    End Enum

    <DefaultValue(0)>
    Public Enum OrderPickingRecipientNameType As Integer
        <Description("Zkratka příjemce a název odběratele")>
        RecipientShortNameAndCustomerName = 0
        <Description("Název příjemce")>
        RecipientName = 1
    End Enum

    <DefaultValue(0)>
    Public Enum PositioningFillingType As Integer
        <Description("Pod minimem do minima")>
        BelowMinimumToMinimum = 0
        <Description("Pod minimem do maxima")>
        BelowMinimumToMaximum = 1
        <Description("Pod minimem do minima")>
        BelowMaximumToMaximum = 2
    End Enum

    ''' <summary>
    ''' Picking actions use 0 to 8 and packing actions use 100 to 106, so a stored value below 100
    ''' belongs to OrderPickingByZones and 100 or more to OrderPacking. The first three picking
    ''' values match ZoneWhereFrom: 0 locations, 1 suppliers, 2 zones.
    ''' </summary>
    <DefaultValue(-1)>
    Public Enum ProcessAction As Integer
        <Description("N/A")>
        _NA = -1
        <Description("Vybráno z lokací")>
        OrderPicking_HeldFromLocations = 0
        <Description("Vybráno od dodavatelů")>
        OrderPicking_HeldFromSuppliers = 1
        <Description("Vybráno ze zóny")>
        OrderPicking_HeldFromZones = 2
        <Description("Vráceno zpět")>
        OrderPicking_UnHeldOnly = 3
        <Description("Vráceno s přeskočením")>
        OrderPicking_UnHeldSkipped = 4
        <Description("Vráceno jako nenalezeno")>
        OrderPicking_UnHeldNotFound = 5
        <Description("Vráceno jako poškozeno")>
        OrderPicking_UnHeldDamaged = 6
        <Description("Potvrzeno na dopravu")>
        OrderPicking_AcceptedToTransport = 7
        <Description("Potvrzeno na další zónu")>
        OrderPicking_AcceptedToZones = 8
        <Description("Vybráno výběrem produktu")>
        OrderPacking_HeldBySelectingProduct = 100
        <Description("Vybráno seřazením dle příjemce")>
        OrderPacking_HeldSortedByRecipient = 101
        <Description("Vybráno seřazením dle příkazu")>
        OrderPacking_HeldSortedByDriveOrder = 102
        <Description("Vráceno zpět")>
        OrderPacking_UnHeld = 103
        <Description("Přeskočeno")>
        OrderPacking_Skipped = 104
        <Description("Potvrzeno")>
        OrderPacking_Accepted = 105
        <Description("Nenalezeno")>
        OrderPacking_NotFound = 106
    End Enum

    <DefaultValue(-1)>
    Public Enum ProcessStatus As Integer
        <Description("N/A")>
        _NA = -1
        <Description("Nezahájeno")>
        ToDo = 0
        <Description("Probíhá")>
        InProgress = 1
        <Description("Dokončeno")>
        Done = 2
        <Description("Částečně dokončeno")>
        PartiallyDone = 3
    End Enum

    <DefaultValue(-1)>
    Public Enum ProcessType As Integer
        <Description("N/A")>
        _NA = -1
        <Description("Výběr objednávek dle zón")>
        OrderPickingByZones = 0
        <Description("Balení a nakládání")>
        OrderPacking = 1
    End Enum

    <DefaultValue(0)>
    Public Enum ZoneOutputGroupBy As Integer
        <Description("Neseskupovat")>
        None = 0
        ''' <summary>
        ''' Browsable(False) hides Recipient from property grids and similar designer lists, though
        ''' the value 1 stays valid in code and stored data.
        ''' </summary>
        <Description("Dle příjemce")>
        <Browsable(False)>
        Recipient = 1
        <Description("Dle dopravy")>
        Transport = 2
        <Description("Dle následující zóny")>
        NextZone = 3
        <Description("Dle produktu")>
        ProductGroup = 4
    End Enum

    ''' <summary>
    ''' The values encode three bits: bit 0 selects descending, bit 1 adds expedition-wave ordering
    ''' first, and bit 2 uses the full position. For example, 7 = 4 + 2 + 1 is
    ''' ExpeditionWaveAscAndFullPositionDesc.
    ''' </summary>
    <DefaultValue(0)>
    Public Enum ZoneOutputOrderBy As Integer
        <Description("Dle pozice vzestupně")>
        PositionAsc = 0
        <Description("Dle pozice sestupně")>
        PositionDesc = 1
        <Description("Dle expediční vlny vzestupně a pozice vzestupně")>
        ExpeditionWaveAscAndPositionAsc = 2
        <Description("Dle expediční vlny vzestupně a pozice sestupně")>
        ExpeditionWaveAscAndPositionDesc = 3
        <Description("Dle kompletní pozice vzestupně")>
        FullPositionAsc = 4
        <Description("Dle kompletní pozice sestupně")>
        FullPositionDesc = 5
        <Description("Dle expediční vlny vzestupně a kompletní pozice vzestupně")>
        ExpeditionWaveAscAndFullPositionAsc = 6
        <Description("Dle expediční vlny vzestupně a kompletní pozice sestupně")>
        ExpeditionWaveAscAndFullPositionDesc = 7
    End Enum

    <DefaultValue(0)>
    Public Enum ZoneQuantityPresetType As Integer
        <Description("1 ks")>
        OnePiece = 0
        <Description("Plné množství")>
        FullQuantity = 1
    End Enum

    ''' <summary>
    ''' Each combined member equals the sum of the single ones, ConfirmZone 1 + ConfirmTransport 2 =
    ''' 3. The enum has no Flags attribute, though, so its combinations are listed as separate
    ''' members.
    ''' </summary>
    <DefaultValue(0)>
    Public Enum ZoneToConfirmAfter As Integer
        <Description("Nepotvrzovat")>
        None = 0
        <Description("Potvrdit zónu")>
        ConfirmZone = 1
        <Description("Potvrdit dopravu / zákazníka / pobočku")>
        ConfirmTransport = 2
        <Description("Potvrdit zónu i dopravu / zákazníka / pobočku")>
        ConfirmZoneAndTransport = 3
    End Enum

    ''' <summary>
    ''' Same layout as ZoneToConfirmAfter: ConfirmLocation 1 + ConfirmProduct 2 =
    ''' ConfirmLocationAndProduct 3.
    ''' </summary>
    <DefaultValue(0)>
    Public Enum ZoneToConfirmBefore As Integer
        <Description("Nepotvrzovat")>
        None = 0
        <Description("Potvrdit pozici")>
        ConfirmLocation = 1
        <Description("Potvrdit produkt")>
        ConfirmProduct = 2
        <Description("Potvrdit pozici a produkt")>
        ConfirmLocationAndProduct = 3
    End Enum

    <DefaultValue(0)>
    Public Enum ZoneWhereFrom As Integer
        <Description("Z pozice")>
        FromLocations = 0
        <Description("Z příjmu")>
        FromSuppliers = 1
        <Description("Z předchozí zóny")>
        FromZones = 2
    End Enum

    ''' <summary>
    ''' ToTransport at 0 is the type's default, so a zone with nothing set sends its output to
    ''' transport, customer or branch rather than to another zone.
    ''' </summary>
    <DefaultValue(0)>
    Public Enum ZoneWhereTo As Integer
        <Description("Na dopravu / zákazníka / pobočku")>
        ToTransport = 0
        <Description("Do následující zóny")>
        ToZone = 1
    End Enum

End Namespace

Namespace Warehouse.OutboundPositions

    ''' <summary>
    ''' NoRule is -1 and the real rules start at 1. No member is named for 0, which is the value an
    ''' unassigned variable holds.
    ''' </summary>
    Public Enum FillRuleTypes As Integer
        <Description("Bez omezení")>
        NoRule = -1
        <Description("Stejná trasa")>
        SameTransport = 1
        <Description("Stejný příjemce")>
        SameRecipient = 2
    End Enum

End Namespace
