' A serializable set of web service login details, a remote control password, B2C and B2B
' availability values in plain, remote and embedded forms, and a contact ID.
Namespace Entities.ACI
<Serializable()>
Public Class Settings
  Public Property WSLogin As String
  Public Property WSPassword As String
  Public Property RemoteControlPassword As String
  Public Property AvailabilityB2C As Catalog.Availabilities
  Public Property AvailabilityB2B As Catalog.Availabilities
  Public Property RemoteAvailabilityB2C As Catalog.Availabilities
  Public Property RemoteAvailabilityB2B As Catalog.Availabilities
  Public Property EmbeddedAvailabilityB2C As Catalog.Availabilities
  Public Property EmbeddedAvailabilityB2B As Catalog.Availabilities
  Public Property ContactID As Integer
End Class
End Namespace
