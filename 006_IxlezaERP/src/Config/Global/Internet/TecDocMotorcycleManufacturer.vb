' Defines the editable meta title, meta description and page heading for a motorcycle manufacturer
' page, each as a text per language. The class holds nothing itself. Reads go through
' GetValueLocalizedString and writes through SetValueLocalizedString on the Configuration base,
' each property pairing them with one fixed key. It is reached as the Manufacturer property of the
' motorcycle parent class.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycleManufacturer
        Inherits Configuration(Of TecDocMotorcycleManufacturer)

        ''' <summary>
        ''' Parameterless public constructor with an empty body.
        ''' </summary>
        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc Manufacturer")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' The title key here is the first of this class's three consecutive keys.
                Return GetValueLocalizedString(8110863)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' Stores the list under the getter's key; this class applies no validation.
                SetValueLocalizedString(8110863L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc Manufacturer")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110864)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110864L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle is shown in the grid under the label "Nadpis stránky" within the same
        ''' category as Title and Description.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc Manufacturer")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110865)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110865L, value)
            End Set
        End Property

    End Class

End Namespace
