' Property bag for the TecDoc catalog connection. It holds the data source and provider, the
' country, country-group and language codes, and the B2C and B2B availability modes. It also keeps
' the dynamic API key with its expiration, the navigation-tree profile numbers for each vehicle
' class, and the reverse-tree options. The class holds no logic of its own.
Imports Ixleza.ElvaLia.Catalogs.TecDOC

Namespace Entities.TecDoc

''' <summary>
''' Serializable lets runtime serializers write every field, including the hidden backing fields of
''' these auto-properties.
''' </summary>
<Serializable>
Public Class Settings
    Public Property ConnectorType As TecDocDataSource
    Public Property ProviderID As Integer
    Public Property DocumentsUrl As String
    Public Property CountryCode As String
    Public Property CountryGroupCode As String
    Public Property LanguageCode As String
    Public Property AvailabilityB2C As Catalog.Availabilities
    Public Property AvailabilityB2B As Catalog.Availabilities
    Public Property AreOtherTecDocNumbersUsed As Boolean
    Public Property AreOtherTecDocNumbersUsedWhenThereIsNoProduct As Boolean
    Public Property DynamicAPIKey As String
    Public Property GeneralNavigationTreeProfilePersonalVehicles As Integer
    Public Property GeneralNavigationTreeProfileCommercialVehicles As Integer
    Public Property GeneralNavigationTreeProfileMotorcycles As Integer
    Public Property DynamicAPIKeyExpiration As Date
    Public Property ShowReverseTecDocTree As Boolean
    Public Property ReverseApproachTreeClient As Integer
End Class

End Namespace
