' Holds the meta title, meta description and page heading for the search product-detail page, each
' as a per-language string map. Each property reads through GetValueLocalizedString and writes
' through SetValueLocalizedString with one fixed number, 8110598, 8110599 or 8110600 in
' declaration order. The class keeps no fields, and Search exposes it through Configuration(Of
' SearchProductDetail).Inherit.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class SearchProductDetail
        Inherits Configuration(Of SearchProductDetail)

        ''' <summary>
        ''' All three properties share the "Search product detail" category, which matches the
        ''' category of the Search property that leads here, so the grid keeps them together.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta title")>
        <System.ComponentModel.Category("Search product detail")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' The getter uses the Integer literal and the setter the Long literal 8110598L for
                ' the same key; changing one without the other would make reads and writes refer
                ' to different numbers.
                Return GetValueLocalizedString(8110598)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110598L, value)
            End Set
        End Property

        ''' <summary>
        ''' Description holds the meta-description text per language under key 8110599; it is
        ''' unrelated to the Description attribute placed on it.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta description")>
        <System.ComponentModel.Category("Search product detail")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110599)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110599L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle uses 8110600, which directly follows this class's other two keys and sits
        ''' above SearchProducts' keys, 8110595 to 8110597.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Nadpis stránky")>
        <System.ComponentModel.Category("Search product detail")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110600)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110600L, value)
            End Set
        End Property
    End Class
End Namespace
