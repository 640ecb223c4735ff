Imports Ixleza.ERP.Entities.Laximo
Namespace Entities.Laximo
''' <summary>
''' The Laximo settings object used to store the authorization information (login and password), the system preferences
''' </summary>
''' <remarks></remarks>
<Serializable>
Public Class Settings

    ''' <summary>
    ''' The certificate file and its password go together.
    ''' </summary>
    Public Property CertificateFileName As String
    Public Property CertificatePassword As String
    Public Property LanguageCode As String
    ''' <summary>
    ''' Availability is kept separately for retail and business customers.
    ''' </summary>
    Public Property AvailabilityB2C As Catalog.Availabilities
    Public Property AvailabilityB2B As Catalog.Availabilities
    Public Property Login As String
    Public Property Password As String
    Public Property AuthMode As String
    Public Property DefaultViewMode As VehicleDetail.ViewModes
    Public Property CrossMethod As AftermarketParts.CrossSources

End Class
End Namespace
