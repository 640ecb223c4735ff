' Groups the settings of each external web service (site verification, analytics, ads, tag
' manager, and the price-comparison and marketing feeds) under one expandable configuration node.
' Every member is a read-only property whose getter calls Configuration(Of T).Inherit(Me), passing
' this instance, so each child section is produced on every read and never kept in a field.
' Nothing can be set at this level; values are changed through the properties of the child
' sections. The Category and DisplayName attributes from System.ComponentModel decide how a
' property grid groups and labels each section.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Konfigurace dodavatele externích služeb.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class ExternalTools
        Inherits Configuration(Of ExternalTools)

#Region "Konfigurace"

        ''' <summary>
        ''' Verifikace stránek
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Verifikace stránek")>
        <Category("Site Verification")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property SiteVerification() As SiteVerification
            Get
                ' No field caches the result, so every access to SiteVerification goes through
                ' Inherit again with this instance.
                Return Configuration(Of SiteVerification).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Google Analytics
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Google Analytics")>
        <Category("Google Analytics")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property GoogleAnalytics() As GoogleAnalytics
            Get
                ' Follows the same Inherit(Me) pattern as the other sections; the type argument
                ' alone selects which section class comes back.
                Return Configuration(Of GoogleAnalytics).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Google Ads
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Google Ads")>
        <Category("Google Ads")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property GoogleAds As GoogleAds
            Get
                ' The leading asterisk belongs only to the label text shown in the grid; code
                ' refers to the property as GoogleAds.
                Return Configuration(Of GoogleAds).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Google Tag Manager
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Google Tag Manager (GTM)")>
        <Category("Google Tag Manager")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property GoogleTagManager() As GoogleTagManager
            Get
                ' Returns the section that holds the GTM container ID, the data-layer date format
                ' and the data-layer switches.
                Return Configuration(Of GoogleTagManager).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Heureka
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Heureka CZ/SK")>
        <Category("Heureka")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Heureka() As Heureka
            Get
                ' Heureka has its own nested HeurekaFeed section, so this node sits two levels
                ' above the Heureka feed templates.
                Return Configuration(Of Heureka).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Facebook
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Facebook Pixel")>
        <Category("Facebook")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Facebook() As Facebook
            Get
                ' Facebook likewise nests FacebookFeed, so its feed templates are one level below
                ' the section returned here.
                Return Configuration(Of Facebook).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Seznam
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Seznam")>
        <Category("Seznam")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Seznam() As Seznam
            Get
                Return Configuration(Of Seznam).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Zboží
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Zboží")>
        <Category("Zbozi")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Zbozi() As Zbozi
            Get
                ' Zbozi nests ZboziFeed in the same way, one level below this section.
                Return Configuration(Of Zbozi).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' BaseLinker
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* BaseLinker")>
        <Category("BaseLinker")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property BaseLinker() As BaseLinkerFeed
            Get
                ' The property is named BaseLinker but returns the BaseLinkerFeed section, so the
                ' type argument, not the property name, must match that class.
                Return Configuration(Of BaseLinkerFeed).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Ceneo
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Ceneo")>
        <Category("Ceneo")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Ceneo() As Ceneo
            Get
                ' Same pattern for Ceneo; the section exposes only its ID and day count.
                Return Configuration(Of Ceneo).Inherit(Me)
            End Get
        End Property

#End Region

    End Class
End Namespace
