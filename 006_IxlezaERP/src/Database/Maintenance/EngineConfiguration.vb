' Holds the switches, day counts, timeouts and thresholds for one database maintenance run: which
' data to clean up, which index groups to reorganize or rebuild, whether to update statistics,
' kill locks and shrink the database. Every setting is an auto-implemented property with its own
' default, grouped in a property grid by its Category and Description attributes. Setting Profile
' overwrites a fixed set of Boolean switches in one go. Writes made after that override the
' preset, but Profile keeps reporting the preset last chosen. All other settings keep whatever
' value they already had.
Imports Ixleza.ERP.Database
Imports Ixleza.Core.Data
Imports Ixleza.ERP.Database.Maintenance

Namespace Database.Maintenance
Public Class EngineConfiguration
    Inherits Ixleza.ERP.Config.TaskInfoConfiguration

#Region "Declarations (private)"

    ''' <summary>
    ''' Backing field for Profile. It starts at _Custom, so a new instance reports Custom even
    ''' though the defaults of every switch the presets touch are True, which is exactly what
    ''' _FullMaintenance would assign.
    ''' </summary>
    Private iProfile    As EngineConfiguration.Profiles      = EngineConfiguration.Profiles._Custom

#End Region


#Region "Declarations (public) - CLEANUP * Warehouse"

    ''' <summary>
    ''' The Category and Description attributes place this selector under "BASE" in the grid, apart
    ''' from the switches it drives.
    ''' </summary>
    <System.ComponentModel.Category("BASE")>
    <System.ComponentModel.Description("Preselect configuration by specific profile")>
    Public Property Profile() As EngineConfiguration.Profiles
        Get
            Return iProfile
        End Get
        Set(ByVal value As EngineConfiguration.Profiles)
            ' The choice is stored before the switches are applied, so the getter returns it even
            ' for _Custom or for a value that no case handles.
            iProfile = value
            ' Only the listed switches change. ClearInvalidUniparts, ClearProductWithoutPrice,
            ' ClearInvalidReplacing, ClearInvalidMinicross, ClearSystemBasket,
            ' ClearMessengerHistory, ReindexExtensions, the statistics and AutoShrinkDBData
            ' options, ClearTriggerExceptions, all day counts, timeouts and reindex thresholds are
            ' never set by any preset. An integer cast to Profiles that matches no case only
            ' updates iProfile.
            Select Case value
                ' Custom leaves every switch as it is. Picking Custom after a preset therefore
                ' keeps that preset's values rather than restoring the declared defaults.
                Case EngineConfiguration.Profiles._Custom
                    'do nothing

                Case EngineConfiguration.Profiles._DailyMaintenance
                    ' The daily preset runs no cleanup except e-mail history and its content. It
                    ' reindexes only Cross, Transport, Netcom, Orders, Shop, Accounting and
                    ' Warehouse, and then kills locks and shrinks.
                    Me.ClearInvalidProducts = False
                    Me.ClearUnusedNames = False
                    Me.ClearUnusedSortiments = False
                    Me.ClearUnusedSubGroups = False
                    Me.ClearUnusedGroups = False
                    Me.ClearUnusedPrices = False
                    Me.ClearProductWithoutSupplier = False
                    Me.ClearShopBasket = False
                    Me.ClearUserRightsHistory = False
                    Me.ClearUserLoginHistory = False
                    Me.ClearChangeLog = False
                    Me.ClearManagerSearchHistory = False
                    Me.ClearEmailHistory = True
                    Me.ClearEmailHistoryContent = True
                    Me.ReindexOther = False
                    Me.ReindexOtherBank = False
                    Me.ReindexCross = True
                    Me.ReindexDocuments = False
                    Me.ReindexTransport = True
                    Me.ReindexFiles = False
                    Me.ReindexGlobal = False
                    Me.ReindexIntrastat = False
                    Me.ReindexProperty = False
                    Me.ReindexMobile = False
                    Me.ReindexNetcom = True
                    Me.ReindexOrders = True
                    Me.ReindexPrint = False
                    Me.ReindexProject = False
                    Me.ReindexShop = True
                    Me.ReindexPartners = False
                    Me.ReindexAccounting = True
                    Me.ReindexWarehouse = True
                    Me.KillLocksOnStart = True
                    Me.KillLocksBeforeShrink = True
                    Me.AutoShrinkDB = True

                ' The weekly preset matches the daily one line for line, except that it also turns
                ' on the eight cleanups from ClearInvalidProducts through ClearShopBasket. The
                ' user history cleanups and the remaining reindex groups stay off.
                Case EngineConfiguration.Profiles._WeekMaintenance
                    Me.ClearInvalidProducts = True
                    Me.ClearUnusedNames = True
                    Me.ClearUnusedSortiments = True
                    Me.ClearUnusedSubGroups = True
                    Me.ClearUnusedGroups = True
                    Me.ClearUnusedPrices = True
                    Me.ClearProductWithoutSupplier = True
                    Me.ClearShopBasket = True
                    Me.ClearUserRightsHistory = False
                    Me.ClearUserLoginHistory = False
                    Me.ClearChangeLog = False
                    Me.ClearManagerSearchHistory = False
                    Me.ClearEmailHistory = True
                    Me.ClearEmailHistoryContent = True
                    Me.ReindexOther = False
                    Me.ReindexOtherBank = False
                    Me.ReindexCross = True
                    Me.ReindexDocuments = False
                    Me.ReindexTransport = True
                    Me.ReindexFiles = False
                    Me.ReindexGlobal = False
                    Me.ReindexIntrastat = False
                    Me.ReindexProperty = False
                    Me.ReindexMobile = False
                    Me.ReindexNetcom = True
                    Me.ReindexOrders = True
                    Me.ReindexPrint = False
                    Me.ReindexProject = False
                    Me.ReindexShop = True
                    Me.ReindexPartners = False
                    Me.ReindexAccounting = True
                    Me.ReindexWarehouse = True
                    Me.KillLocksOnStart = True
                    Me.KillLocksBeforeShrink = True
                    Me.AutoShrinkDB = True

                ' The full preset sets every switch it lists to True. It is the only preset that
                ' enables the user history cleanups and all eighteen reindex groups.
                Case EngineConfiguration.Profiles._FullMaintenance
                    Me.ClearInvalidProducts = True
                    Me.ClearUnusedNames = True
                    Me.ClearUnusedSortiments = True
                    Me.ClearUnusedSubGroups = True
                    Me.ClearUnusedGroups = True
                    Me.ClearUnusedPrices = True
                    Me.ClearProductWithoutSupplier = True
                    Me.ClearShopBasket = True
                    Me.ClearUserRightsHistory = True
                    Me.ClearUserLoginHistory = True
                    Me.ClearChangeLog = True
                    Me.ClearManagerSearchHistory = True
                    Me.ClearEmailHistory = True
                    Me.ClearEmailHistoryContent = True
                    Me.ReindexOther = True
                    Me.ReindexOtherBank = True
                    Me.ReindexCross = True
                    Me.ReindexDocuments = True
                    Me.ReindexTransport = True
                    Me.ReindexFiles = True
                    Me.ReindexGlobal = True
                    Me.ReindexIntrastat = True
                    Me.ReindexProperty = True
                    Me.ReindexMobile = True
                    Me.ReindexNetcom = True
                    Me.ReindexOrders = True
                    Me.ReindexPrint = True
                    Me.ReindexProject = True
                    Me.ReindexShop = True
                    Me.ReindexPartners = True
                    Me.ReindexAccounting = True
                    Me.ReindexWarehouse = True
                    Me.KillLocksOnStart = True
                    Me.KillLocksBeforeShrink = True
                    Me.AutoShrinkDB = True

            End Select
        End Set
    End Property


    ''' <summary>
    ''' The switches under "CLEANUP - Warehouse" each enable one deletion. ClearInvalidProducts,
    ''' ClearUnusedNames, ClearUnusedSortiments, ClearUnusedSubGroups, ClearUnusedGroups,
    ''' ClearUnusedPrices and ClearProductWithoutSupplier default to True, and the weekly and full
    ''' presets set them.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění nekorektně založených karet skupin (bez jakýchkoliv informací)")>
    Public Property ClearInvalidProducts As Boolean             = True

    ''' <summary>
    ''' ClearInvalidUniparts defaults to True and no preset changes it, so switching presets never
    ''' turns it off.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění zařazení v univerzálních dílech bez vazby na existující produkty")>
    Public Property ClearInvalidUniparts As Boolean             = True

    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění názvů bez vazby na existující karty (s vyjímkou schválených názvů)")>
    Public Property ClearUnusedNames As Boolean                 = True

    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění sortimentů bez vazby na existující karty (s vyjímkou schválených názvů)")>
    Public Property ClearUnusedSortiments As Boolean            = True

    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění produktových podskupin bez vazby na existující karty (s vyjímkou schválených názvů)")>
    Public Property ClearUnusedSubGroups As Boolean             = True

    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění produktových skupin bez vazby na existující karty (s vyjímkou schválených názvů)")>
    Public Property ClearUnusedGroups As Boolean                = True

    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění vypočtených cen bez vazby na existující produkty")>
    Public Property ClearUnusedPrices As Boolean                = True

    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění karet produktů bez vazby na existujícího dodavatele")>
    Public Property ClearProductWithoutSupplier As Boolean      = True

    ''' <summary>
    ''' ClearProductWithoutPrice is off by default and no preset enables it, so it runs only when
    ''' set explicitly in the grid.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění karet produktů (level 2) bez nákupní ceny a skladových karet které zároveň nějsou obsažené v žádném dokladu nebo objednávce")>
    Public Property ClearProductWithoutPrice As Boolean         = False

    ''' <summary>
    ''' ClearInvalidReplacing is outside every preset and has its own timeout in the next property.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění náhrad bez vazby na existující kartu skupiny")>
    Public Property ClearInvalidReplacing As Boolean            = True

    ''' <summary>
    ''' This timeout has no Category attribute, so the grid lists it outside the "CLEANUP -
    ''' Warehouse" group. Its unit is defined by the code that reads it.
    ''' </summary>
    Public Property ClearInvalidReplacingTimeout As Integer     = 300

    ''' <summary>
    ''' ClearInvalidMinicross defaults to True and no preset changes it.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění minicrosu bez vazby na existující kartu skupiny nebo bez vazby na existujícícho dodavatele")>
    Public Property ClearInvalidMinicross As Boolean            = True

    ''' <summary>
    ''' ClearSystemBasket is off by default and untouched by presets. ClearSystemBasketLeaveDays
    ''' below gives its age limit.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění položek košíků")>
    Public Property ClearSystemBasket As Boolean                = False

    ''' <summary>
    ''' Day count paired with ClearSystemBasket. With the default of 30, basket rows older than 30
    ''' days are the ones described for removal.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Warehouse")>
    <System.ComponentModel.Description("Odstranění položek košíků starších než (dny)")>
    Public Property ClearSystemBasketLeaveDays As Integer       = 30

#End Region


#Region "Declarations (public) - CLEANUP * Customers"

    ''' <summary>
    ''' ClearShopBasket has no companion day count here. Its one-month limit appears only in the
    ''' description text, so it cannot be tuned from this class.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Customers")>
    <System.ComponentModel.Description("Odstranění starých položek košíků zákazníků v eshopu (starší než 1 měsíc)")>
    Public Property ClearShopBasket As Boolean                  = True

#End Region


#Region "Declarations (public) - CLEANUP * Users"

    ''' <summary>
    ''' The four switches under "CLEANUP - Users" default to True but are False in the daily and
    ''' weekly presets. Only the full preset enables them. Their retention periods appear only in
    ''' the descriptions: 3 months, 2 years, 1 year and 3 months.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - Users")>
    <System.ComponentModel.Description("Zkrácení protokolu využívání práv uživateli (starší než 3 měsíce)")>
    Public Property ClearUserRightsHistory As Boolean           = True

    <System.ComponentModel.Category("CLEANUP - Users")>
    <System.ComponentModel.Description("Zkrácení protokolu přihlášení uživatelů (starší než 2 roky)")>
    Public Property ClearUserLoginHistory As Boolean            = True

    <System.ComponentModel.Category("CLEANUP - Users")>
    <System.ComponentModel.Description("Zkrácení protokolu změn provedených uživateli (starší než 1 rok)")>
    Public Property ClearChangeLog As Boolean                   = True

    <System.ComponentModel.Category("CLEANUP - Users")>
    <System.ComponentModel.Description("Zkrácení historie hledání v kontaktním centru (starší než 3 měsíce)")>
    Public Property ClearManagerSearchHistory As Boolean        = True

#End Region


#Region "Declarations (public) - CLEANUP * System"

    ''' <summary>
    ''' ClearMessengerHistory is never set by a preset. Its retention is the separate day count that
    ''' follows.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - System")>
    <System.ComponentModel.Description("Zkrácení historie zpráv v komunikátoru")>
    Public Property ClearMessengerHistory As Boolean            = True

    ''' <summary>
    ''' Days of messenger history to keep. The default is 90.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - System")>
    <System.ComponentModel.Description("Počet dní pro zachování historie zpráv v komunikátoru")>
    Public Property ClearMessengerHistoryLeaveDays As Integer   = 90


    ''' <summary>
    ''' All three presets set ClearEmailHistory to True, so only Custom or a later explicit write
    ''' can turn it off.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - System")>
    <System.ComponentModel.Description("Smazání historie e-mailů")>
    Public Property ClearEmailHistory As Boolean                = True

    ''' <summary>
    ''' Days of e-mail history to keep when ClearEmailHistory is on. The default is 90.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - System")>
    <System.ComponentModel.Description("Počet dní pro zachování historie e-mailů")>
    Public Property ClearEmailHistoryLeaveDays As Integer       = 90


    ''' <summary>
    ''' ClearEmailHistoryContent is set to True by every preset, like ClearEmailHistory, but it has
    ''' its own day count.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - System")>
    <System.ComponentModel.Description("Smazání obsahu e-mailu v historii e-mailů")>
    Public Property ClearEmailHistoryContent As Boolean         = True

    ''' <summary>
    ''' The default of 15 days is shorter than the 90 days kept for e-mail history, so with defaults
    ''' the content window is the shorter of the two.
    ''' </summary>
    <System.ComponentModel.Category("CLEANUP - System")>
    <System.ComponentModel.Description("Počet dní pro zachování obsahu emailu v historii e-mailů")>
    Public Property ClearEmailHistoryContentLeaveDays As Integer = 15

#End Region


#Region "Declarations (public) - REINDEX"

    ''' <summary>
    ''' The default is Rebuild, and no preset changes it. The enum type is declared on Engine.
    ''' </summary>
    <System.ComponentModel.Category("Reindex method")>
    Public Property IndexMaintenanceMethod As Engine.IndexMaintenanceMethods    = Engine.IndexMaintenanceMethods.Rebuild

    ''' <summary>
    ''' By its display name, 5 is the fragmentation ratio at which reorganizing applies. The
    ''' defaults keep this value below ReindexFragmentationMajor.
    ''' </summary>
    <System.ComponentModel.Category("Reindex")>
    <System.ComponentModel.DisplayName("Fragmentation ratio (to reorganize)")>
    Public Property ReindexFragmentationMinor As Double                         = 5

    ''' <summary>
    ''' By its display name, 30 is the fragmentation ratio at which rebuilding applies. It pairs
    ''' with ReindexFragmentationMinor above it.
    ''' </summary>
    <System.ComponentModel.Category("Reindex")>
    <System.ComponentModel.DisplayName("Fragmentation ratio (to rebuild)")>
    Public Property ReindexFragmentationMajor As Double                         = 30

    ''' <summary>
    ''' The eighteen ReindexX switches from ReindexOther through ReindexWarehouse each select one
    ''' index group. All default to True, which matches the full preset. The daily and weekly
    ''' presets turn off eleven of them.
    ''' </summary>
    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexOther As Boolean                                     = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexOtherBank As Boolean                                 = True

    ''' <summary>
    ''' ReindexCross is one of the seven groups that every preset enables. The others are Transport,
    ''' Netcom, Orders, Shop, Accounting and Warehouse.
    ''' </summary>
    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexCross As Boolean                                     = True

    ''' <summary>
    ''' ReindexDocuments is enabled only by the full preset. Its timeout is ReindexDocumentsTimeout.
    ''' </summary>
    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexDocuments As Boolean                                 = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexTransport As Boolean                                 = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexFiles As Boolean                                     = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexGlobal As Boolean                                    = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexIntrastat As Boolean                                 = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexProperty As Boolean                                  = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexMobile As Boolean                                    = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexNetcom As Boolean                                    = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexOrders As Boolean                                    = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexPrint As Boolean                                     = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexProject As Boolean                                   = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexShop As Boolean                                      = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexPartners As Boolean                                  = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexAccounting As Boolean                                = True

    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexWarehouse As Boolean                                 = True

    ''' <summary>
    ''' Only the Documents, Files, Orders, Accounting and Warehouse groups have a timeout setting
    ''' here. No preset changes any of them.
    ''' </summary>
    <System.ComponentModel.Category("Reindex (timeouts)")>
    Public Property ReindexDocumentsTimeout As Integer                          = 1800

    <System.ComponentModel.Category("Reindex (timeouts)")>
    Public Property ReindexFilesTimeout As Integer                              = 300

    <System.ComponentModel.Category("Reindex (timeouts)")>
    Public Property ReindexOrdersTimeout As Integer                             = 900

    <System.ComponentModel.Category("Reindex (timeouts)")>
    Public Property ReindexAccountingTimeout As Integer                         = 1800

    ''' <summary>
    ''' Warehouse has the largest default timeout at 3600, twice the 1800 of Documents and
    ''' Accounting.
    ''' </summary>
    <System.ComponentModel.Category("Reindex (timeouts)")>
    Public Property ReindexWarehouseTimeout As Integer                          = 3600

    ''' <summary>
    ''' ReindexExtensions sits with the Reindex switches but is set by no preset, so it keeps its
    ''' own value under every profile.
    ''' </summary>
    <System.ComponentModel.Category("Reindex")>
    Public Property ReindexExtensions As Boolean                                = True

#End Region


#Region "Declarations (public) * Update statistics"

    ''' <summary>
    ''' None of the three statistics settings is touched by a preset. UpdateStatisticsOptions is
    ''' referenced without qualification and comes from one of the imported namespaces.
    ''' </summary>
    <System.ComponentModel.Category("Update statistics")>
    Public Property UpdateStatistics As Boolean                                 = True

    <System.ComponentModel.Category("Update statistics")>
    Public Property UpdateStatisticsOption As UpdateStatisticsOptions           = UpdateStatisticsOptions._DEFAULT

    <System.ComponentModel.Category("Update statistics")>
    Public Property ClearUnusedStatistics As Boolean                            = True

#End Region


#Region "Declarations (public) * Shrink DB"

    ''' <summary>
    ''' KillLocksOnStart, KillLocksBeforeShrink and AutoShrinkDB default to True and are set to True
    ''' by every preset. They can only be turned off under Custom or by a write made after a preset.
    ''' </summary>
    <System.ComponentModel.Category("SQL options")>
    Public Property KillLocksOnStart As Boolean                                 = True

    <System.ComponentModel.Category("SQL options")>
    Public Property KillLocksBeforeShrink As Boolean                            = True


    <System.ComponentModel.Category("SQL options")>
    Public Property AutoShrinkDB As Boolean                                     = True

    ''' <summary>
    ''' AutoShrinkDBData is False by default and never set by a preset.
    ''' </summary>
    <System.ComponentModel.Category("SQL options")>
    Public Property AutoShrinkDBData As Boolean                                 = False

    ''' <summary>
    ''' The timeout for the shrink step. The default is 1500.
    ''' </summary>
    <System.ComponentModel.Category("SQL options")>
    Public Property AutoShrinkDBTimeout As Integer                              = 1500

#End Region


#Region "Declarations (public) * Global"

    ''' <summary>
    ''' ClearTriggerExceptions is the only setting under "GLOBAL". No preset changes it.
    ''' </summary>
    <System.ComponentModel.Category("GLOBAL")>
    <System.ComponentModel.Description("Odstranění vyjímek pro triggery")>
    Public Property ClearTriggerExceptions As Boolean = True

#End Region


#Region "Enums"

    ''' <summary>
    ''' The explicit values fix each member's integer. _Custom is 0, which makes it the enum's
    ''' default value and matches the initializer of iProfile. The remaining numbers run from full
    ''' to daily, not from lightest to heaviest.
    ''' </summary>
    Public Enum Profiles As Integer
        _Custom = 0
        _FullMaintenance = 1
        _WeekMaintenance = 2
        _DailyMaintenance = 3
    End Enum

#End Region


End Class
End Namespace
