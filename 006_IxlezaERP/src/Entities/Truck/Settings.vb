' Holds separate B2C and B2B catalog availability values, marked serializable.
Namespace Entities.Truck
<Serializable()> Public Class Settings
    Public Property AvailabilityB2C As Catalog.Availabilities
    Public Property AvailabilityB2B As Catalog.Availabilities
End Class
End Namespace
