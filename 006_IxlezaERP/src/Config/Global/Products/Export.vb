' Holds four XML feed and sitemap settings for products as plain strings. Each string is opened in
' a custom editor and read or written through a custom converter selected by the attributes.
' Unlike settings that call a repository in their accessors, these are auto-properties that start
' as empty strings.
Imports Ixleza.ElvaLia

Namespace Config.Global.Products
Public Class Export : Inherits Configuration(Of Export)

    <System.ComponentModel.DisplayName("Konfigurace eshopů pro XML Feedy")>
    <System.ComponentModel.Description("Konfigurace eshopů pro XML Feedy")>
    <System.ComponentModel.Category("XML Feed")>
    <CustomConverter(CustomConverters.XMLFeedEshopConfigurationConverter)>
    <CustomEditor(CustomEditors.XMLFeedEshopConfigurationEditor)>
    Public Property XMLFeedEshopConfiguration As String = ""

    <System.ComponentModel.DisplayName("Konfigurace typů exportů XML Feedů")>
    <System.ComponentModel.Description("Konfigurace typů exportů XML Feedů")>
    <System.ComponentModel.Category("XML Feed")>
    <CustomConverter(CustomConverters.XMLFeedExportTypeConfigurationConverter)>
    <CustomEditor(CustomEditors.XMLFeedExportTypeConfigurationEditor)>
    Public Property XMLFeedExportTypeConfiguration As String = ""

    ''' <summary>
    ''' The sitemap setting uses the XML feed export-type converter together with its own sitemap
    ''' editor. Any change to that converter therefore affects both XMLFeedExportTypeConfiguration
    ''' and this setting.
    ''' </summary>
    <System.ComponentModel.DisplayName("Konfigurace exportu sitemapy")>
    <System.ComponentModel.Description("Konfigurace exportu sitemapy")>
    <System.ComponentModel.Category("Sitemap")>
    <CustomConverter(CustomConverters.XMLFeedExportTypeConfigurationConverter)>
    <CustomEditor(CustomEditors.SitemapTypeConfigurationEditor)>
    Public Property SitemapConfiguration As String = ""

    ''' <summary>
    ''' Uses its own converter and editor pair for assigning external catalogs to groups. It is
    ''' listed under the same XML Feed category as the first two settings.
    ''' </summary>
    <System.ComponentModel.DisplayName("Konfigurace zařazení externích katalogů do skupin")>
    <System.ComponentModel.Description("Konfigurace zařazení externích katalogů do skupin")>
    <System.ComponentModel.Category("XML Feed")>
    <CustomConverter(CustomConverters.GroupsTypeConfigurationConverter)>
    <CustomEditor(CustomEditors.GroupsTypeConfigurationEditor)>
    Public Property GroupsConfiguration As String = ""

End Class
End Namespace
