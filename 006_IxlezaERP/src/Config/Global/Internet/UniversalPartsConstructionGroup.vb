' Holds the meta title, meta description and page heading for the UniversalParts
' construction-group page, each as a per-language string map. Every property reads through
' GetValueLocalizedString and writes through SetValueLocalizedString, with 8110659, 8110660 or
' 8110661 passed in both the getter and the setter. The class declares no fields, so its values
' exist only behind those inherited helpers.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class UniversalPartsConstructionGroup
        Inherits Configuration(Of UniversalPartsConstructionGroup)

        ''' <summary>
        ''' All three properties carry the "UniversalParts construction group" category, so the grid
        ''' shows them as one group.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta title")>
        <System.ComponentModel.Category("UniversalParts construction group")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' The getter passes 8110659 as Integer and the setter 8110659L as Long; both refer
                ' to one key and must change together.
                Return GetValueLocalizedString(8110659)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110659L, value)
            End Set
        End Property

        ''' <summary>
        ''' Description is stored under 8110660, one above Title, and holds at most one string per
        ''' language.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta description")>
        <System.ComponentModel.Category("UniversalParts construction group")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110660)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110660L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle uses 8110661; the sibling UniversalParts classes use 8110665 to 8110667 and
        ''' 8110678 to 8110680, so the keys of these three classes do not overlap.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Nadpis stránky")>
        <System.ComponentModel.Category("UniversalParts construction group")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110661)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110661L, value)
            End Set
        End Property
    End Class
End Namespace
