' Keeps three localized texts for one kind of web page: a meta title, a meta description and the
' page heading labelled "Nadpis stránky". Each is a SortedList that maps a Languages value to its
' string. No field holds them. Every getter asks the inherited Configuration base for the list
' under a fixed numeric key, and every setter hands the new list back under the same key, so the
' base class owns storage and lookup.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocCommercialVehicleConstructionGroup
        Inherits Configuration(Of TecDocCommercialVehicleConstructionGroup)

        ''' <summary>
        ''' Public parameterless constructor; it sets nothing because the class has no fields of its
        ''' own.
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
                ' Reads the list stored under this property's key. The three keys in this class
                ' are neighbours, and no other property shown uses them.
                Return GetValueLocalizedString(8110854)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The value goes on unchanged; this class does no null or language check before
                ' writing.
                SetValueLocalizedString(8110854L, value)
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
                Return GetValueLocalizedString(8110855)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110855L, value)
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
                Return GetValueLocalizedString(8110856)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110856L, value)
            End Set
        End Property

    End Class

End Namespace
