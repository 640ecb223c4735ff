' Holds the settings for a full inventory of one warehouse and tracks whether they are complete.
' Init loads the warehouse's regular positions and records the current location system as both
' source and target. CheckValidity then requires at least one position and a substitute position
' for products without a position, and it raises DoRefresh on every outcome. Because the
' substitute ID starts at -1, the settings stay invalid until it is assigned.
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ERP.Config.Global.Products.General
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Inventory

    Partial Public Class CreateOptions
        Public Class FullInventorySettings
            Public Event DoRefresh()
            ''' <summary>
            ''' AllPositions is not cleared first, so a second Init on the same instance throws on
            ''' the first repeated position ID.
            ''' </summary>
            Public Sub Init(WarehouseID As Integer, CurrentLocationLevel As WhsLocationLevel, CurrentLocationSystem As WhsLocationSystem)
                Using Acc As New SQLCommand
                    Try
                        Me.WarehouseID = WarehouseID
                        LocationLevel = CurrentLocationLevel
                        LocationSystemFrom = CurrentLocationSystem
                        LocationSystemTo = CurrentLocationSystem
                        Dim listOfPositions = Position.GetListOfPositions(Me.WarehouseID, False, PositionType.Regular)
                        For Each positionInfo In listOfPositions
                            AllPositions.Add(positionInfo.ID, New StarterPosition(positionInfo.ID, positionInfo.Name))
                        Next
                        CheckValidity()
                    Catch ex As Exception
                        ' Validity is recomputed before rethrowing, so the owner sees the state
                        ' reached so far.
                        CheckValidity()
                        Throw ex
                    End Try
                End Using
            End Sub
            Public Sub CheckValidity()
                If AllPositions.Count = 0 Then
                    IsValid = False
                    ValidityText = Culture.Translation.Translator.TranslateObject("Sklad neobsahuje pozice.")
                    RaiseEvent DoRefresh()
                    Exit Sub
                End If
                ' Zero or a negative ID counts as no substitute position chosen.
                If PositionIDForProductsWithoutPosition <= 0 Then
                    IsValid = False
                    ValidityText = Culture.Translation.Translator.TranslateObject("Není vybrána náhradní pozice pro zboží bez pozice.")
                    RaiseEvent DoRefresh()
                    Exit Sub
                End If
                IsValid = True
                ValidityText = ""
                RaiseEvent DoRefresh()
            End Sub
            Public Property IsValid As Boolean = False
            Public Property ValidityText As String = ""
            Public Property WarehouseID As Integer = -1
            Public Property LocationLevel As WhsLocationLevel = WhsLocationLevel._NA
            Public Property LocationSystemFrom As WhsLocationSystem = WhsLocationSystem._NA
            Public Property LocationSystemTo As WhsLocationSystem = WhsLocationSystem._NA
            Public Property _PositionIDForProductsWithoutPosition As Integer = -1
            Public Property PositionIDForProductsWithoutPosition As Integer
                Get
                    Return _PositionIDForProductsWithoutPosition
                End Get
                Set(value As Integer)
                    ' The setter rechecks validity even when the value is unchanged; assigning the
                    ' public backing property directly skips the check.
                    _PositionIDForProductsWithoutPosition = value
                    CheckValidity()
                End Set
            End Property
            Public Property AllPositions As New SortedList(Of Integer, StarterPosition)
        End Class
    End Class

End Namespace
