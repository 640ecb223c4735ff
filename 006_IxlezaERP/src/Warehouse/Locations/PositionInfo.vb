' Carries one position's ID, type and display name as returned by Position, defaulting to -1,
' Regular and empty text.
Namespace Warehouse.Locations

	Public Class PositionInfo

		'Properties
		Public Property ID As Integer = -1
		Public Property PositionType As PositionType = PositionType.Regular
		Public Property Name As String = ""

		Public Sub New(ID As Integer, PositionType As PositionType, Name As String)
			Me.ID = ID
			Me.PositionType = PositionType
			Me.Name = Name
		End Sub

	End Class

End Namespace
