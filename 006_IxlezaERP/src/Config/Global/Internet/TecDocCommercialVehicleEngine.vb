' Stores the meta title, meta description and page heading of one page type as localized strings.
' Each property is one SortedList holding at most one text per Languages key, since SortedList
' rejects a duplicate key on Add. The properties are thin wrappers: reads go to
' GetValueLocalizedString and writes to SetValueLocalizedString, both inherited from
' Configuration, with a fixed numeric key per property.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocCommercialVehicleEngine
        Inherits Configuration(Of TecDocCommercialVehicleEngine)

        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc Engine")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' The key read here must match the one the setter below writes, or the getter
                ' would not see its own edits.
                Return GetValueLocalizedString(8110851)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The list is handed on as given; no null check or language check happens in this
                ' class.
                SetValueLocalizedString(8110851L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc Engine")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110852)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110852L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc Engine")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                ' ContentTitle takes the next key after Description's, keeping this class's three
                ' keys in one run.
                Return GetValueLocalizedString(8110853)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110853L, value)
            End Set
        End Property

    End Class

End Namespace
