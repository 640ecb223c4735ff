' Holds one location's sector, position and quantity as settable properties, each starting with a
' default value.
Namespace Warehouse.Locations.MinimumsAtSectors
Public Class LocationInfo
    Sub New()
    End Sub
    Public Property ID As Integer = -1
    ''' <summary>
    ''' Each new instance gets its own Sector object, so this is not Nothing after construction.
    ''' </summary>
    Public Property Sector As New Sectors.Sector
    Public Property PositionID As Integer = -1
    Public Property PositionText As String = ""
    Public Property Qty As Integer = 0
End Class
End Namespace
