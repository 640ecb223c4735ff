' Holds three localized strings for a motorcycle engine page: meta title, meta description and
' page heading. They are not kept in fields. Each getter calls GetValueLocalizedString from the
' Configuration base, and each setter calls SetValueLocalizedString, the pair sharing one fixed
' number. The numbers differ from those of the commercial vehicle engine class, so the two
' configurations never overlap.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycleEngine
        Inherits Configuration(Of TecDocMotorcycleEngine)

        ''' <summary>
        ''' Explicit public parameterless constructor; there is nothing to initialise.
        ''' </summary>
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
                ' The read and the write of Title use the same key; change both or neither.
                Return GetValueLocalizedString(8110869)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110869L, value)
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
                Return GetValueLocalizedString(8110870)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The incoming list goes straight to the base class, with no filtering of
                ' languages.
                SetValueLocalizedString(8110870L, value)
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
                ' The heading key follows the description key.
                Return GetValueLocalizedString(8110871)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110871L, value)
            End Set
        End Property

    End Class

End Namespace
