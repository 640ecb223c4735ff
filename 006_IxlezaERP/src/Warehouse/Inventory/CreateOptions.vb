' Front end for choosing how to create an inventory of one warehouse: fast, full or cycle count.
' Init reads the warehouse name, location level and location system, and passes the level and
' system to each of the three settings objects. InventoryType then picks which settings object
' answers SelectedPositionIDs, PositionIDForProductsWithoutPosition, IsValid and ValidityText.
' DoRefresh from any of the three settings objects, and a change of type, are relayed through this
' class's single DoRefresh.
Imports Ixleza.Core.Data.TecDOC
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global.Products.General
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Inventory

    Partial Public Class CreateOptions
        Public Sub New(WarehouseID As Integer)
            ' Exceptions from Init propagate, so a warehouse whose settings cannot be loaded fails
            ' construction.
            Init(WarehouseID)
        End Sub
        Public Sub Init(WarehouseID As Integer)
            Using Acc As New SQLCommand()
                Try
                    Me.WarehouseID = WarehouseID
                    WarehouseName = Company.Warehouse.Name(Me.WarehouseID, True)
                    ' Level and system are read before the settings Init calls because each call
                    ' takes them as arguments.
                    CurrentLocationLevel = Configuration(Of Config.Global.Products.General).O().LocationLevel(Me.WarehouseID)
                    CurrentLocationSystem = Configuration(Of Config.Global.Products.General).O().LocationSystem(Me.WarehouseID)
                    ' Počáteční inicializace jednotlivých možností
                    FastInventory.Init(WarehouseID, CurrentLocationLevel, CurrentLocationSystem)
                    FullInventory.Init(WarehouseID, CurrentLocationLevel, CurrentLocationSystem)
                    CycleCount.Init(WarehouseID, CurrentLocationLevel, CurrentLocationSystem)
                    ' Set only after all three Init calls return; any exception leaves it False
                    ' and is rethrown.
                    IsValidGlobal = True
                Catch ex As Exception
                    IsValidGlobal = False
                    Throw ex
                End Try
            End Using
        End Sub
        Public Property WarehouseID As Integer = -1
        Public Property WarehouseName As String = ""
        Public Property CurrentLocationLevel As WhsLocationLevel = WhsLocationLevel._NA
        Public Property CurrentLocationSystem As WhsLocationSystem = WhsLocationSystem._NA
        ''' <summary>
        ''' Full inventory is the default type.
        ''' </summary>
        Private Property _InventoryType As InventoryType = InventoryType.FullInventory
        Public Event DoRefresh()
        Public Property InventoryType As InventoryType
            Get
                Return _InventoryType
            End Get
            Set(value As InventoryType)
                ' Assigning the current type again raises no event.
                If value = _InventoryType Then Exit Property
                _InventoryType = value
                RaiseEvent DoRefresh()
            End Set
        End Property
        ''' <summary>
        ''' Full inventory returns a fresh copy of all position IDs, while cycle count returns the
        ''' settings object's own list, so changes made by the caller reach it; fast inventory
        ''' selects no positions.
        ''' </summary>
        Public ReadOnly Property SelectedPositionIDs As List(Of Integer)
            Get
                Select Case InventoryType
                    Case InventoryType.FastInventory
                        Return New List(Of Integer)
                    Case InventoryType.FullInventory
                        Return FullInventory.AllPositions.Keys.ToList
                    Case InventoryType.CycleCount
                        Return CycleCount.SelectedPositionIDs
                    Case Else
                        Return New List(Of Integer)
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Only full inventory has a substitute position; the other types report -1.
        ''' </summary>
        Public ReadOnly Property PositionIDForProductsWithoutPosition As Integer
            Get
                Select Case InventoryType
                    Case InventoryType.FastInventory
                        Return -1
                    Case InventoryType.FullInventory
                        Return FullInventory.PositionIDForProductsWithoutPosition
                    Case InventoryType.CycleCount
                        Return -1
                    Case Else
                        Return -1
                End Select
            End Get
        End Property
        Public WithEvents FastInventory As New FastInventorySettings
        Public WithEvents FullInventory As New FullInventorySettings
        Public WithEvents CycleCount As New CycleCountSettings
        Private Property IsValidGlobal As Boolean = False
        ''' <summary>
        ''' Combines the global Init result with the chosen settings. For example, a successful Init
        ''' with a cycle count that selects no positions gives False.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                Select Case InventoryType
                    Case InventoryType.FastInventory
                        Return IsValidGlobal And FastInventory.IsValid
                    Case InventoryType.FullInventory
                        Return IsValidGlobal And FullInventory.IsValid
                    Case InventoryType.CycleCount
                        Return IsValidGlobal And CycleCount.IsValid
                    Case Else
                        Return False

                End Select
            End Get
        End Property
        ''' <summary>
        ''' Taken only from the chosen settings object, so after a failed Init, IsValid can be False
        ''' while this text is empty.
        ''' </summary>
        Public ReadOnly Property ValidityText As String
            Get
                Select Case InventoryType
                    Case InventoryType.FastInventory
                        Return FastInventory.ValidityText
                    Case InventoryType.FullInventory
                        Return FullInventory.ValidityText
                    Case InventoryType.CycleCount
                        Return CycleCount.ValidityText
                    Case Else
                        Return ""
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Each child refresh is forwarded, so a listener needs to subscribe only to this class.
        ''' </summary>
        Private Sub FastInventory_DoRefresh() Handles FastInventory.DoRefresh
            RaiseEvent DoRefresh()
        End Sub
        Private Sub FullInventory_DoRefresh() Handles FullInventory.DoRefresh
            RaiseEvent DoRefresh()
        End Sub
        Private Sub CycleCount_DoRefresh() Handles CycleCount.DoRefresh
            RaiseEvent DoRefresh()
        End Sub
    End Class

End Namespace
