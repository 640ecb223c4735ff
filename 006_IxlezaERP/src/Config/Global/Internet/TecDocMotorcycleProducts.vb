' Keeps the localized meta title, meta description and page heading for a motorcycle product list
' page. Each property is a SortedList from Languages to String, fetched with
' GetValueLocalizedString and stored with SetValueLocalizedString on the Configuration base. Each
' getter and setter pair shares one fixed key. The motorcycle parent class returns this object
' from its Products property.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycleProducts
        Inherits Configuration(Of TecDocMotorcycleProducts)

        ''' <summary>
        ''' Empty constructor; the base class holds every value.
        ''' </summary>
        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc products")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' The Title getter and setter share this key; a mismatch would split reads from
                ' writes.
                Return GetValueLocalizedString(8110875)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110875L, value)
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
                Return GetValueLocalizedString(8110876)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The new list is forwarded without checks.
                SetValueLocalizedString(8110876L, value)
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
                ' This key continues the run after the description key, giving this class three
                ' consecutive keys.
                Return GetValueLocalizedString(8110877)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110877L, value)
            End Set
        End Property

    End Class

End Namespace
