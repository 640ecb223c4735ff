Namespace Logistics.Map

    ''' <summary>
    ''' Plain data record with public fields and no behaviour: a route-like set of LogisticLocation
    ''' entries together with its identifiers, creation date, distance and time totals.
    ''' </summary>
    Public Class LogisticLocationSet

        ''' <summary>
        ''' Copies each argument into the field of the same name, so argument order must match the
        ''' declared signature; locationList is stored as the same list instance that was passed in.
        ''' </summary>
        Public Sub New(id As Integer, licenceID As Integer, driveOrderID As Integer, driveOrderIndex As Integer, userID As Integer, vehicleID As Integer, dateCreated As DateTime, distanceLength As Double, distanceTime As Integer, locationList As List(Of LogisticLocation))
            Me.ID = id
            Me.LicenceID = licenceID
            Me.DriveOrderID = driveOrderID
            Me.DriveOrderIndex = driveOrderIndex
            Me.UserID = userID
            Me.VehicleID = vehicleID
            Me.DateCreated = dateCreated
            Me.DistanceLength = distanceLength
            Me.DistanceTime = distanceTime
            Me.LocationList = locationList
        End Sub

        ''' <summary>
        ''' Leaves every field at its type default: 0 for the numbers, Date.MinValue for DateCreated
        ''' and Nothing for LocationList.
        ''' </summary>
        Public Sub New()
        End Sub

        Public ID As Integer
        Public LicenceID As Integer
        Public DriveOrderID As Integer
        Public DriveOrderIndex As Integer
        Public UserID As Integer
        Public VehicleID As Integer
        Public DateCreated As DateTime
        Public DistanceLength As Double
        Public DistanceTime As Integer
        Public LocationList As List(Of LogisticLocation)

    End Class

End Namespace
