Imports System.ComponentModel

Namespace Config.Global.Ecommerce

    ''' <summary>
    ''' XML feed definitions. Each property is the whole XML string that Ecommerce.XMLFeed
    ''' (EshopConfigurations, ExportTypeConfigurations, GroupsTypeConfigurations) writes and parses.
    ''' </summary>
    <Browsable(False)>
    Public Class XMLFeed
        Inherits Configuration(Of XMLFeed)

        ''' <summary>
        ''' Browsable(False) hides this from a PropertyGrid, as for the class. The value is the
        ''' whole XML text, stored under SettingsCodes.XmlFeedProperties despite the property name
        ''' ExportType.
        ''' </summary>
        <InternalProperty()> <Browsable(False)>
        Public Property ExportType As String
            Get
                Return GetValueXML(SettingsCodes.XmlFeedProperties)
            End Get
            Set(value As String)
                SetValueXML(SettingsCodes.XmlFeedProperties, value)
            End Set
        End Property

        ''' <summary>
        ''' Eshop and GroupsType each use their own code, so the three XML strings are kept under
        ''' separate keys and replacing one does not overwrite the others.
        ''' </summary>
        <InternalProperty()> <Browsable(False)>
        Public Property Eshop As String
            Get
                Return GetValueXML(SettingsCodes.XmlFeedEshops)
            End Get
            Set(value As String)
                SetValueXML(SettingsCodes.XmlFeedEshops, value)
            End Set
        End Property

        <InternalProperty()> <Browsable(False)>
        Public Property GroupsType As String
            Get
                Return GetValueXML(SettingsCodes.XmlFeedGroups)
            End Get
            Set(value As String)
                ' The setter and getter share SettingsCodes.XmlFeedGroups, so GroupsType reads
                ' from the key written here.
                SetValueXML(SettingsCodes.XmlFeedGroups, value)
            End Set
        End Property

    End Class

End Namespace
