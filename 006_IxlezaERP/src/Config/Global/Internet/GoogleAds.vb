' Holds the Google Ads conversion settings and a nested section of product-feed templates. The
' conversion ID and the thank-you-page conversion label are plain strings stored through the
' Configuration base under separate numbers, and each is read with an empty-string fallback.
' GoogleAdsFeed is reached through the read-only GoogleAdsFeed property, which calls Inherit(Me),
' and it wraps per-language product name and description templates.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení adwords služeb.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class GoogleAds
        Inherits Configuration(Of GoogleAds)

#Region "Konfigurace"

        ''' <summary>
        ''' Conversion ID.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Conversion ID")>
        <Category("Google Ads")>
        <Description("")>
        Public Property ConversionID As String
            Get
                ' The conversion ID and the label below are separate entries, so setting one
                ' leaves the other as it was.
                Return GetValueString(8110788, "")
            End Get
            Set(value As String)
                SetValueString(8110788, value)
            End Set
        End Property

        ''' <summary>
        ''' Conversion Label - Thank you page.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Conversion Label - Thank you page")>
        <Category("Google Ads")>
        <Description("")>
        Public Property ThankYouPageConversionLabel As String
            Get
                ' Like the ID, an unset label comes back as the empty-string fallback.
                Return GetValueString(8110789, "")
            End Get
            Set(value As String)
                SetValueString(8110789, value)
            End Set
        End Property

        ''' <summary>
        ''' Šablon pro feed google ads
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Šablony pro feed google ads")>
        <Category("Google Ads")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property GoogleAdsFeed As GoogleAdsFeed
            Get
                ' There is no setter: the feed section is derived from this GoogleAds instance
                ' through Inherit on each read.
                Return Configuration(Of GoogleAdsFeed).Inherit(Me)
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Per-language feed templates for Google Ads; the class only wraps two localized-string
    ''' entries and has no logic of its own.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class GoogleAdsFeed
        Inherits Configuration(Of GoogleAdsFeed)

#Region "Konfigurace"

        ''' <summary>
        ''' Nazev produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Název produktu")>
        <Category("Google Ads Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductName As SortedList(Of Languages, String)
            Get
                ' The whole SortedList keyed by Languages is read or written at once under this
                ' number.
                Return GetValueLocalizedString(8110801)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110801, value)
            End Set
        End Property

        ''' <summary>
        ''' Popis produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Popis produktu")>
        <Category("Google Ads Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductDescription As SortedList(Of Languages, String)
            Get
                ' Uses the number next to the name template's; each template keeps its own entry.
                Return GetValueLocalizedString(8110802)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110802, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
