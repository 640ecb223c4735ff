' Optional latitude and longitude; IsNothing returns True when either one is missing.
Namespace Logistics.Map
	Public Class Coordinates
		Public Sub New()
			Me.Lat = Nothing
			Me.Lng = Nothing
		End Sub
		Public Property Lat As Double?
		Public Property Lng As Double?
		Public Function IsNothing() As Boolean
			Return Not Lat.HasValue Or Not Lng.HasValue
		End Function
	End Class
End Namespace
