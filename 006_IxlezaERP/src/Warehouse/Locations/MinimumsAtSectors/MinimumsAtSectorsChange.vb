' Holds a nullable minimum for one catalog item at one target, of the kind TargetType names,
' within one warehouse.
Namespace Warehouse.Locations.MinimumsAtSectors
Public Class MinimumsAtSectorsChange

    Public Property WarehouseID As Integer = -1
    Public Property TargetType As MinimumsAtSectorsTargetTypes = MinimumsAtSectorsTargetTypes.Sector
    Public Property TargetID As Integer = -1
    Public Property CatalogItemID As Integer = -1
    ''' <summary>
    ''' The constructor never sets this, so it stays Nothing until assigned after construction.
    ''' </summary>
    Public Property Minimum As Integer?

    ''' <summary>
    ''' This is the only constructor, so these four arguments always overwrite the -1 and Sector
    ''' defaults above.
    ''' </summary>
    Public Sub New(WarehouseID As Integer, TargetType As MinimumsAtSectorsTargetTypes, TargetID As Integer, CatalogItemID As Integer)
        Me.WarehouseID = WarehouseID
        Me.TargetType = TargetType
        Me.TargetID = TargetID
        Me.CatalogItemID = CatalogItemID
    End Sub

End Class


End Namespace
