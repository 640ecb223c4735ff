' Provides the meta title, meta description and on-page heading for a product list page. Each is
' held as a SortedList from Languages to String, ordered by language. Every getter fetches from
' the Configuration base with GetValueLocalizedString, and every setter stores with
' SetValueLocalizedString. Both sides of a property use the same fixed key, and the three keys of
' this class run in sequence.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocCommercialVehicleProducts
        Inherits Configuration(Of TecDocCommercialVehicleProducts)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The attributes feed the property grid. DisplayName gives the label and Category the
        ''' group, and all three properties share that group.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc products")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' The title key here is read, and it is written back by the setter just below.
                Return GetValueLocalizedString(8110857)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110857L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc products")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110858)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110858L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc products")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110859)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' This write mirrors the getter's key. It stores the list without checking it.
                SetValueLocalizedString(8110859L, value)
            End Set
        End Property

    End Class

End Namespace
