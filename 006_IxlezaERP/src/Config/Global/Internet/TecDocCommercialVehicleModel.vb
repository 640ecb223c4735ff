' Holds the localized meta title, meta description and page heading for one page type. Each is a
' map from a Languages value to text, stored and fetched by the Configuration base. The getters
' call GetValueLocalizedString and the setters call SetValueLocalizedString, each pair sharing one
' fixed numeric key, so adding a text means adding a property with a new key and both calls.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocCommercialVehicleModel
        Inherits Configuration(Of TecDocCommercialVehicleModel)

        ''' <summary>
        ''' Parameterless constructor with an empty body; all values live behind the base class
        ''' accessors.
        ''' </summary>
        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc Model")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110848)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110848L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc Model")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110849)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110849L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle shares the category of the other two properties, so a grid groups all three
        ''' together; only its DisplayName differs.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc Model")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                ' This getter reads the third key of the three used in this class.
                Return GetValueLocalizedString(8110850)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' This is the same key as the getter. A setter whose key drifted from its getter
                ' would write a value that reads never return.
                SetValueLocalizedString(8110850L, value)
            End Set
        End Property

    End Class

End Namespace
