' Holds the Facebook Pixel ID together with a nested section of per-language feed templates.
' Facebook stores the ID through the string helpers of its Configuration base and exposes
' FacebookFeed through Inherit(Me), so the feed section is derived from the Facebook instance on
' each read. FacebookFeed in turn wraps two localized-string entries, one for the product name and
' one for the description.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení facebookových služeb.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class Facebook
        Inherits Configuration(Of Facebook)

#Region "Konfigurace"

        ''' <summary>
        ''' Facebook Pixel Id.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Facebook Pixel ID")>
        <Category("Facebook")>
        <Description("")>
        Public Property ID As String
            Get
                ' An unset Pixel ID reads back as the empty-string fallback passed here.
                Return GetValueString(8110718, "")
            End Get
            Set(value As String)
                SetValueString(8110718, value)
            End Set
        End Property

        ''' <summary>
        ''' Šablony pro feed facebook
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Šablony pro feed facebook")>
        <Category("Facebook")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property FacebookFeed As FacebookFeed
            Get
                ' Read-only: the nested section is obtained, not assigned, and its templates are
                ' edited through its own properties.
                Return Configuration(Of FacebookFeed).Inherit(Me)
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Holds the Facebook feed text templates; each value is a SortedList keyed by Languages, so
    ''' there is at most one template per language and the entries are kept in key order.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class FacebookFeed
        Inherits Configuration(Of FacebookFeed)

#Region "Konfigurace"

        ''' <summary>
        ''' Nazev produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nazev produktu")>
        <Category("Facebook Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductName As SortedList(Of Languages, String)
            Get
                ' Getter and setter pass the same number; the setter hands over the whole list, so
                ' all the per-language values travel as one unit.
                Return GetValueLocalizedString(8110807)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110807, value)
            End Set
        End Property

        ''' <summary>
        ''' Popis produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Popis produktu")>
        <Category("Facebook Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductDescription As SortedList(Of Languages, String)
            Get
                ' Uses a number of its own, apart from the name template, so setting one template
                ' leaves the other as it was.
                Return GetValueLocalizedString(8110808)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110808, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
