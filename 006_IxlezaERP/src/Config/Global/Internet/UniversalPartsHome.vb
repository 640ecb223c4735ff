' Holds the meta title, meta description and page heading for the UniversalParts home page as
' per-language string maps. Each property reads and writes through the inherited
' GetValueLocalizedString and SetValueLocalizedString helpers, using 8110678, 8110679 or 8110680
' as its key. No fields are declared here, and the getter and setter of each property repeat the
' same number.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class UniversalPartsHome
        Inherits Configuration(Of UniversalPartsHome)

        ''' <summary>
        ''' The three properties share the "UniversalParts home" category, so a grid shows them in
        ''' one group apart from the other UniversalParts pages.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta title")>
        <System.ComponentModel.Category("UniversalParts home")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' Title reads key 8110678 in the getter and writes 8110678L in the setter; a
                ' mismatch would make a written value not the one read back.
                Return GetValueLocalizedString(8110678)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110678L, value)
            End Set
        End Property

        ''' <summary>
        ''' Description uses 8110679; as a SortedList it keeps entries ordered by language, not by
        ''' the order in which they were added.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta description")>
        <System.ComponentModel.Category("UniversalParts home")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110679)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110679L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle uses 8110680, the highest key among the three UniversalParts classes.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Nadpis stránky")>
        <System.ComponentModel.Category("UniversalParts home")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110680)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110680L, value)
            End Set
        End Property
    End Class
End Namespace
