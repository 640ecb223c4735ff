' Keeps the localized meta title, meta description and heading ("Nadpis stránky") for a motorcycle
' construction group page. Each property is a pass-through to the Configuration base:
' GetValueLocalizedString on read and SetValueLocalizedString on write, with a fixed numeric key
' shared by the pair. Its keys differ from those of the commercial vehicle construction group, so
' the two page types keep separate texts.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycleConstructionGroup
        Inherits Configuration(Of TecDocMotorcycleConstructionGroup)

        ''' <summary>
        ''' Empty public constructor; the class keeps no fields to set up.
        ''' </summary>
        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc construction group")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' The getter reads the title list by key. Each language appears at most once in
                ' the returned SortedList.
                Return GetValueLocalizedString(8110872)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The value is written under the getter's key without checks.
                SetValueLocalizedString(8110872L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc construction group")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110873)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110873L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc construction group")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                ' This is the last of the three consecutive keys this class uses.
                Return GetValueLocalizedString(8110874)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110874L, value)
            End Set
        End Property

    End Class

End Namespace
