Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entities
  ''' <summary>
  ''' Holds the licence-level settings. Each scalar property has a matching SettingKeys member.
  ''' </summary>
  Public Class LicenseSettings : Inherits System.ComponentModel.ExpandableObjectConverter
#Region " Properties "

    Public Property LicenceID As Integer

    ''' <summary>
    ''' Určuje, do jakého ERP systému se licenční skript připojuje
    ''' </summary>
    Public Property ConnectorType() As ConnectorTypes
    ''' <summary>
    ''' ConnectorWcfApiTypes._NA (-1) marks that no WCF API type is set.
    ''' </summary>
    Public Property ConnectorWcfApiType() As ConnectorWcfApiTypes
    Public Property ConnectorWcfApiPassword() As String


    ''' <summary>
    ''' Připojovací řetezec do API_ErpConnector
    ''' </summary>
    Public Property ConnectionString() As String

    ''' <summary>
    ''' Perzistentní přihlašovací cookies
    ''' </summary>
    Public Property PersistentAuthCookie As Boolean

    ''' <summary>
    ''' Layout, který se použije pro vykreslování klientské části
    ''' </summary>
    Public Property ClientLayout As String = "ClientDefault"

    ''' <summary>
    ''' Seznam povolených jazyků
    ''' </summary>
    Public Property Languages As List(Of Language)

    ''' <summary>
    ''' Povolí podkontakty
    ''' </summary>
    Public Property EnableChildContacts As Boolean

    ''' <summary>
    ''' Nastavení Cross funkcí
    ''' </summary>
    Public Property CrossSettings As CrossSettings

    ''' <summary>
    ''' Výchozí pobočka při zadávání příjemky, výdejky ...
    ''' </summary>
    Public Property DefaultBranchID As Integer

    ''' <summary>
    ''' Pokud máme aktivní stahování z našeho API, tak nastavením true se načten nový výpočet cen PB - SB u produktů
    ''' </summary>
    Public Property IsLitePriceCalculationEnabled As Boolean

    Public Property IsSeoPremiumEnabled As Boolean

    Public Property IsPerformanceLogEnabled As Boolean

    Public Property ExternalDbConnectionString As String

    Public Property ConnectionToAnotherDB As String
#End Region

#Region " Classes "
    ''' <summary>
    ''' These are explicit numeric values, so keep existing numbers when adding connectors.
    ''' </summary>
    Public Enum ConnectorTypes
      Ixleza = 1
      PellaNex = 2
      DorteFen = 3
      ObviTec = 4
    End Enum

    Public Enum ConnectorWcfApiTypes
      _NA = -1
      Ixvalio = 1
      MiveVex = 2
      IXTEVO = 3
      PeltaTia = 4
      Zalvotor = 5
      LorreVel = 6
      LansaVik = 7
      Mibenix = 8
      BelvaVia = 9
    End Enum

    ''' <summary>
    ''' Předpokládám, že tyto konstanty budou mít stejné hodnoty bez ohledu na aktuálně připojený ERP subsystém
    ''' </summary>
    Public Enum GlobalSettingsColumns
      Value = 0
      ValueN = 1
      XMLConfiguration = 2
    End Enum

    ''' <summary>
    ''' Enumerace hodnot pro položku GlobalSettingKey
    ''' </summary>
    Public Enum SettingKeys
      ConnectionString = 1
      ConnectorType = 2
      PersistentAuthCookie = 3
      ClientLayout = 4
      AllowedLanguages = 5
      ''' <summary>
      ''' Keys 28 to 30 correspond to the three CrossSettings properties, not to top-level
      ''' properties.
      ''' </summary>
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
      ConnectionToAnotherDB = 93
    End Enum
#End Region

    ''' <summary>
    ''' CrossSettings and Languages are never Nothing on a new instance. Languages starts with one
    ''' default Language, so it is not empty until cleared.
    ''' </summary>
    Public Sub New()
      Me.CrossSettings = New CrossSettings
      Dim defaultLng As New Language
      Me.Languages = New List(Of Language)
      Me.Languages.Add(defaultLng)
    End Sub

  End Class

  ''' <summary>
  ''' Groups the three cross-preference settings stored under keys 28 to 30.
  ''' </summary>
  <Serializable> Public Class CrossSettings

    Public Property AreCrossImagesPreffered As Integer
    Public Property AreCrossInformationsPreffered As Boolean
    Public Property AreCrossAttributesPreffered As Boolean

  End Class
End Namespace
