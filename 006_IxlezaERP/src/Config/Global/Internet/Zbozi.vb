' Holds the zbozi.cz settings: the conversion ID, a hidden key, and a nested section of
' per-language feed templates. The two strings are stored through the Configuration base under
' their own numbers with empty fallbacks, while ZboziFeed is obtained through Inherit(Me) on each
' read. ZboziFeed wraps the product name and description templates as SortedLists keyed by
' Languages.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení služeb zbozi.cz.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class Zbozi
        Inherits Configuration(Of Zbozi)

#Region "Konfigurace"

        ''' <summary>
        ''' Conversion ID.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Conversion ID")>
        <Category("Zbozi")>
        <Description("")>
        Public Property ConversionID As String
            Get
                ' Getter and setter share this number, and an unset ID reads as empty.
                Return GetValueString(8110784, "")
            End Get
            Set(value As String)
                SetValueString(8110784, value)
            End Set
        End Property

        ''' <summary>
        ''' Hidden key ID.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Hidden key")>
        <Category("Zbozi")>
        <Description("")>
        Public Property HiddenKeyID As String
            Get
                ' The hidden key is stored under its own number next to the conversion ID, and an
                ' unset one reads as empty.
                Return GetValueString(8110785, "")
            End Get
            Set(value As String)
                SetValueString(8110785, value)
            End Set
        End Property

        ''' <summary>
        ''' Šablony pro feed zbozi.cz
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Šablony pro feed zbozi.cz")>
        <Category("Zbozi")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ZboziFeed As ZboziFeed
            Get
                ' Read-only, like the other feed sections; the templates change through the
                ' properties of ZboziFeed.
                Return Configuration(Of ZboziFeed).Inherit(Me)
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Per-language feed templates for zbozi.cz, built the same way as the feed classes of Heureka,
    ''' Google Ads and Facebook but with numbers of their own.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class ZboziFeed
        Inherits Configuration(Of ZboziFeed)

#Region "Konfigurace"

        ''' <summary>
        ''' Nazev produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Název produktu")>
        <Category("Zbozi Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductName As SortedList(Of Languages, String)
            Get
                ' The whole list is passed to the setter at once, so all languages are written in
                ' one call.
                Return GetValueLocalizedString(8110805)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110805, value)
            End Set
        End Property

        ''' <summary>
        ''' Popis produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Popis produktu")>
        <Category("Zbozi Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductDescription As SortedList(Of Languages, String)
            Get
                ' The description template uses a separate number from the name template, so the
                ' two never overwrite each other.
                Return GetValueLocalizedString(8110806)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110806, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
