' Holds the connection and marketplace settings for the BaseLinker web service, all stored as
' strings, integers or a flag. Every property is a getter and setter pair over one SettingsCodes
' key, with the getter's second argument as the default. The class and all properties except
' BaselinkerMarketplaceLogging carry ConfigurableByBranch. Only the three connection-related
' properties at the top are marked Browsable(True).
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Config

Namespace Config.Global

    ''' <summary>
    ''' Propojovač
    ''' </summary>
    <ConfigurableByBranch>
    Public Class BaseLinker
        Inherits Configuration(Of BaseLinker)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adresa API webové služby
        ''' </summary>
        ''' <returns></returns>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Adresa API webové služby")>
        <Category("Obecné")>
        <Description("Adresa API webové služby ve tvaru https://url_adresa")>
        Public Property ServiceURL As String
            Get
                ' The address is stored as entered, and nothing here checks its form against the
                ' pattern named in the description.
                Return GetValueString(SettingsCodes.BaseLinker_ServiceURL, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.BaseLinker_ServiceURL, value)
            End Set
        End Property

        ''' <summary>
        ''' API Token pro připojení ke službě BaseLinker
        ''' </summary>
        ''' <returns></returns>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("API Token")>
        <Category("Obecné")>
        <Description("API Token pro připojení ke službě BaseLinker")>
        Public Property APIToken As String
            Get
                ' Stored and returned as plain text through the same string accessors as the
                ' address, defaulting to an empty string.
                Return GetValueString(SettingsCodes.BaseLinker_ApiToken, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.BaseLinker_ApiToken, value)
            End Set
        End Property

        ''' <summary>
        ''' Výchozí status při vytvoření objednávky v BL
        ''' </summary>
        ''' <returns></returns>
        <Browsable(True)>
        <ConfigurableByBranch>
        <CustomEditor(CustomEditors.BaseLinkerStatusPropertyEditor)>
        <CustomConverter(CustomConverters.BaseLinkerStatusPropertyConverter)>
        <DisplayName("Výchozí status")>
        <Category("Obecné")>
        <Description("Při vytvoření objednávky v systému BaseLinker bude zapsán tento status")>
        Public Property DefaultStatus As Integer
            Get
                ' Holds a numeric status identifier that the attributes tie to
                ' BaseLinkerStatusPropertyEditor and BaseLinkerStatusPropertyConverter. Reads as
                ' -1 until set.
                Return GetValueInteger(SettingsCodes.BaseLinker_DefaultStatus, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.BaseLinker_DefaultStatus, value)
            End Set
        End Property

        ''' <summary>
        ''' Marketplace heslo pro služby BaseLinker
        ''' </summary>
        ''' <returns></returns>
        <ConfigurableByBranch>
        <DisplayName("Marketplace heslo")>
        <Category("Obecné")>
        <Description("Pro inicializaci implementace Ixleza eshopu do systému Baselinker")>
        Public Property BaselinkerMarketplacePass As String
            Get
                ' Unlike the connection settings above, this property lacks Browsable(True), but
                ' it is still ConfigurableByBranch.
                Return GetValueString(SettingsCodes.BaseLinker_MarketplacePass, "")
            End Get
            Set(value As String)
                SetValueString(SettingsCodes.BaseLinker_MarketplacePass, value)
            End Set
        End Property


        ''' <summary>
        ''' Marketplace logging pro servisní účely ( Pro vývojáře )
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Debug logování")>
        <Category("Marketplace")>
        <Description("Pro servisní logování požadavků na systém BaseLinker (Pro vývojáře)")>
        Public Property BaselinkerMarketplaceLogging As Boolean
            Get
                ' The only property in this class without ConfigurableByBranch.
                Return GetValueBoolean(SettingsCodes.Baselinker_MarketplaceLogging, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.Baselinker_MarketplaceLogging, value)
            End Set
        End Property

        ''' <summary>
        ''' Feed pro export
        ''' </summary>
        ''' 
        <ConfigurableByBranch>
        <DisplayName("ID eshopu pro export")>
        <Category("Marketplace")>
        <Description("Načtení produktů z vybraného feeedu z nastavení na skupinových kartách")>
        <CustomConverter(CustomConverters.XMLFeedEshopSelectorConverter)>
        Public Property BaselinkerMarketplaceXMLFeedEshopID As Integer
            Get
                ' Defaults to 1 rather than -1, and XMLFeedEshopSelectorConverter is attached for
                ' choosing the value.
                Return GetValueInteger(SettingsCodes.Baselinker_MarketplaceXMLFeedEshopID, 1)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.Baselinker_MarketplaceXMLFeedEshopID, value)
            End Set
        End Property

        ''' <summary>
        ''' Feed pro export
        ''' </summary>
        ''' 
        <ConfigurableByBranch>
        <DisplayName("ID typu pro export")>
        <Category("Marketplace")>
        <Description("Načtení produktů z vybraného feeedu z nastavení na skupinových kartách")>
        <CustomConverter(CustomConverters.XMLFeedTypeSelectorConverter)>
        Public Property BaselinkerMarketplaceXMLFeedTypeID As Integer
            Get
                ' Same default of 1 as the shop identifier. The two identifiers are stored under
                ' separate keys and are not checked against each other.
                Return GetValueInteger(SettingsCodes.Baselinker_MarketplaceXMLFeedTypeID, 1)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.Baselinker_MarketplaceXMLFeedTypeID, value)
            End Set
        End Property

        ''' <summary>
        ''' ID identifikátoru na Baselinker
        ''' </summary>
        ''' <returns></returns>
        ''' 
        <ConfigurableByBranch>
        <DisplayName("ID identifikátoru")>
        <Category("Marketplace")>
        <Description("ID indentifikátoru objednávky v systému Baselinker")>
        Public Property BaselinkerMarketplaceCustomSourceID As Integer
            Get
                ' Reads as -1 until an identifier is stored.
                Return GetValueInteger(SettingsCodes.Baselinker_MarketplaceCustomSourceID, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(SettingsCodes.Baselinker_MarketplaceCustomSourceID, value)
            End Set
        End Property

    End Class
End Namespace
