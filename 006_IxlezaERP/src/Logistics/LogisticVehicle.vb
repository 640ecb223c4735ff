' Holds a vehicle's ID and license plate with three flags for avoiding tolls, highways and
' ferries, exposed as public fields that the constructor sets all at once.
Namespace Logistics
    Public Class LogisticVehicle
        Public ID As Integer
        Public LicensePlate As String
        Public AvoidToll As Boolean
        Public AvoidHighways As Boolean
        Public AvoidFerries As Boolean
        Public Sub New(id As Integer, licensePlate As String, avoidToll As Boolean, avoidHighways As Boolean, avoidFerries As Boolean)
            Me.ID = id
            Me.LicensePlate = licensePlate
            Me.AvoidToll = avoidToll
            Me.AvoidHighways = avoidHighways
            Me.AvoidFerries = avoidFerries
        End Sub
        Public Sub New()

        End Sub
    End Class
End Namespace
