' Import modes: only add links (0, the default), or archive the links of the included cards or of
' the whole warehouse before adding new ones.
Imports System.ComponentModel

Namespace Warehouse.Locations

    Public Enum LocationsExtendedImportType
        <Description("Pouze přidat vazby")> AddLocations
        <Description("Archivovat vazby obsažených karet a přidat nové")> ResetSelectedCatalogItemsAndAddLocations
        <Description("Archivovat vazby celého skladu a přidat nové")> ResetWarehouseAndAddLocations
    End Enum

End Namespace
