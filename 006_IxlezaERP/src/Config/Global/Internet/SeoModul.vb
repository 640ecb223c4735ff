' Collects the SEO settings into one node whose children are separate sections: global tags,
' per-page settings, the TecDoc, ACI Embedded and universal-parts catalogues, search, actions and
' the blog. The node stores no values of its own; each read-only property returns Configuration(Of
' T).Inherit(Me) for its section type, so every section is derived from this SeoModul instance
' whenever it is read. Adding a section means adding another property of the same shape, with its
' own Category and DisplayName.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení definic pro seo tagy.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class SeoModul
        Inherits Configuration(Of SeoModul)

#Region "Konfigurace"

        ''' <summary>
        ''' Tagy
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Globální tagy")>
        <Category("Global Tags")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Tags As Tags
            Get
                ' Tags is both the property name and the type name; the type argument is what
                ' selects the section class.
                Return Configuration(Of Tags).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Stránky.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Jednotlivé stránky")>
        <Category("Page")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Page() As Page
            Get
                ' Like the other sections, this one is recomputed on each access, since no field
                ' holds the result.
                Return Configuration(Of Page).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' TecDoc. 
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("TecDoc katalog")>
        <Category("TecDoc")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property TecDoc As TecDoc
            Get
                ' The TecDoc section nests further sections, such as the reverse tree and the
                ' vehicle searches, each again reached through Inherit.
                Return Configuration(Of TecDoc).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' ACI Embedded. 
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("ACI Embedded katalog")>
        <Category("ACI Embedded")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ACIEmbedded As ACIEmbedded
            Get
                ' Each catalogue section has its own Category, so the grid lists them separately.
                Return Configuration(Of ACIEmbedded).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' UniversalParts
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Univerzální katalog")>
        <Category("Universal Parts")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property UniversalParts() As UniversalParts
            Get
                ' The universal catalogue follows the same pattern; only the type argument
                ' differs.
                Return Configuration(Of UniversalParts).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Search
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Vyhledávání")>
        <Category("Search")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Search() As Search
            Get
                ' Search has no setter either; its values are edited inside the returned section.
                Return Configuration(Of Search).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Akce
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Akce")>
        <Category("Action")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Action() As Action
            Get
                ' Returned the same way as the other sections; the property name and the section
                ' type are both Action.
                Return Configuration(Of Action).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Blog
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Blog")>
        <Category("Blog")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Blog() As Blog
            Get
                ' Blog follows the same pattern: no setter, and the section comes from Inherit
                ' with this instance.
                Return Configuration(Of Blog).Inherit(Me)
            End Get
        End Property

#End Region

    End Class

End Namespace
