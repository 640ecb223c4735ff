' Groups license-level configuration: connector kind, connector API type and password, connection
' strings, languages, cross settings and default branch. Both constructors seed a CrossSettings
' object and a one-entry Languages list. The nested enums list the allowed connector kinds and the
' numeric keys of known settings.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="LicenseSettings")>
    Public Class LicenseSettings

#Region "Enums"

        ''' <summary>
        ''' The implicit values 0, 1 and 2 follow declaration order, so inserting a member shifts
        ''' every member after it.
        ''' </summary>
        Public Enum GlobalSettingsColumns
            Value
            ValueN
            XMLConfiguration
        End Enum

        ''' <summary>
        ''' Each key has an explicit, non-contiguous number, so members can be reordered or added
        ''' without changing existing values.
        ''' </summary>
        Public Enum SettingKeys
            ConnectionString = 1
            ConnectorType = 2
            PersistentAuthCookie = 3
            ClientLayout = 4
            AllowedLanguages = 5
            AreProductCrossImagesPreffered = 28
            AreProductCrossInformationsPreffered = 29
            AreProductCrossAttributesPreffered = 30
            EnableChildContacts = 55
            DefaultBranchID = 65
            IsLitePriceCalculationEnabled = 77
            IsPerformanceLogEnabled = 78
            ExternalDbConnectionString = 85
            LicenseWSAddress = 89
            IsSeoPremiumEnabled = 90
            ConnectorWcfApiType = 91
            ConnectorWcfApiPassword = 92
        End Enum

#End Region

#Region "Properties"

        Public Property LicenceID As Integer
        Public Property ConnectorType As ConnectorTypes
        Public Property ConnectorWcfApiType As ConnectorWcfApiTypes
        Public Property ConnectorWcfApiPassword As String
        Public Property ConnectionString As String
        Public Property Languages As List(Of Language)
        Public Property CrossSettings As CrossSettings
        Public Property DefaultBranchID As Integer

        Public Property ExternalDbConnectionString As String

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Languages holds one default-constructed Language, so Languages(0) exists on every new
        ''' instance.
        ''' </summary>
        Public Sub New()
            Me.CrossSettings = New CrossSettings
            Dim language = New Language
            Me.Languages = New List(Of Language)()
            Me.Languages.Add(language)
        End Sub

        Public Sub New(licenseSettings As Entities.LicenseSettings)
            Me.CrossSettings = New CrossSettings
            Dim language = New Language
            Me.Languages = New List(Of Language)()
            Me.Languages.Add(language)
        End Sub

#End Region

#Region "Types"

        ''' <summary>
        ''' No member is 0, so a fresh instance's ConnectorType matches none of these.
        ''' </summary>
        Public Enum ConnectorTypes
            Ixleza = 1
            PellaNex = 2
            DorteFen = 3
            ObviTec = 4
        End Enum

        ''' <summary>
        ''' _NA is -1, but a fresh instance leaves ConnectorWcfApiType at 0, which matches no
        ''' member.
        ''' </summary>
        Public Enum ConnectorWcfApiTypes
            _NA = -1
            Ixvalio = 1
            MiveVex = 2
            IXTEVO = 3
            PeltaTia = 4
        End Enum

#End Region

    End Class
End Namespace
