' Carries three language-keyed texts for a product detail page: meta title, meta description and
' the heading labelled "Nadpis stránky". Each property forwards to the Configuration base, reading
' with GetValueLocalizedString and writing with SetValueLocalizedString under one fixed number.
' The class keeps no fields, so everything it shows comes from the base class's store.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocCommercialVehicleProductDetail
        Inherits Configuration(Of TecDocCommercialVehicleProductDetail)

        ''' <summary>
        ''' Explicit public parameterless constructor with nothing to initialise.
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
                ' The Integer literal in the getter and the Long literal in the setter carry the
                ' same number, so both address the same stored text.
                Return GetValueLocalizedString(8110860)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110860L, value)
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
                ' The description key sits next to the title key, and the setter below repeats it.
                Return GetValueLocalizedString(8110861)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110861L, value)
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
                Return GetValueLocalizedString(8110862)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The setter forwards the list as received, including an empty one or one that
                ' lacks some languages.
                SetValueLocalizedString(8110862L, value)
            End Set
        End Property

    End Class

End Namespace
