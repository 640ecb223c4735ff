' Provides three language-keyed texts for a motorcycle product detail page: meta title, meta
' description and the heading labelled "Nadpis stránky". The class has no fields. Each getter asks
' the Configuration base through GetValueLocalizedString for a fixed key, and the matching setter
' writes through SetValueLocalizedString with that key. The parent motorcycle class reaches it
' through ProductDetail.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycleProductDetail
        Inherits Configuration(Of TecDocMotorcycleProductDetail)

        ''' <summary>
        ''' Public parameterless constructor; nothing to set.
        ''' </summary>
        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc product detail")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' The title is read by key from the base class's store; the setter below must keep
                ' the same key.
                Return GetValueLocalizedString(8110878)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110878L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc product detail")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110879)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The description list is written as given, with no null check here.
                SetValueLocalizedString(8110879L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc product detail")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                ' These are the highest keys in the motorcycle group, following the products keys.
                Return GetValueLocalizedString(8110880)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110880L, value)
            End Set
        End Property

    End Class

End Namespace
