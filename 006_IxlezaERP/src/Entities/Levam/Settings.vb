' Groups two key strings, B2C and B2B availability values, a default view mode and an embedded
' switch; the empty constructor leaves each at its type default.
Namespace Entities.Levam

    <Serializable()>
    Public Class Settings

        Public Property ApiKey As String
        Public Property EmbeddedKey As String
        Public Property AvailabilityB2C As Catalog.Availabilities
        Public Property AvailabilityB2B As Catalog.Availabilities
        Public Property DefaultViewMode As VehicleDetail.ViewModes
        Public Property UseEmbeddedMode As Boolean

        Public Sub New()

        End Sub

    End Class

End Namespace
