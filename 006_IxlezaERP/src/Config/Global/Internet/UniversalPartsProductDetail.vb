' Holds the meta title, meta description and page heading for the UniversalParts product-detail
' page as per-language string maps. Each property reads through GetValueLocalizedString and writes
' through SetValueLocalizedString, with 8110665, 8110666 or 8110667 passed in both directions. The
' class keeps no fields and adds nothing beyond the three keyed properties.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class UniversalPartsProductDetail
        Inherits Configuration(Of UniversalPartsProductDetail)

        ''' <summary>
        ''' The "UniversalParts product detail" category groups these three properties in the grid,
        ''' separate from the Search and Page product-detail sections.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta title")>
        <System.ComponentModel.Category("UniversalParts product detail")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' The getter's 8110665 and the setter's 8110665L name the same key; keep them
                ' identical when editing.
                Return GetValueLocalizedString(8110665)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110665L, value)
            End Set
        End Property

        ''' <summary>
        ''' Description is stored under 8110666 and holds at most one string per language, because
        ''' the SortedList allows only one entry per key.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta description")>
        <System.ComponentModel.Category("UniversalParts product detail")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110666)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110666L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle uses 8110667, the last of this class's three consecutive keys, which sit
        ''' between the construction-group keys and the CustomVariables keys.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Nadpis stránky")>
        <System.ComponentModel.Category("UniversalParts product detail")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110667)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110667L, value)
            End Set
        End Property
    End Class
End Namespace
