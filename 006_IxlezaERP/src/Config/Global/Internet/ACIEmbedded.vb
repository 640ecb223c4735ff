' Holds two localized texts for a web page, a meta title and a meta description, on a settings
' class built on the generic Configuration base. Neither property keeps a field. The getter reads
' the SortedList of per-language strings through the base class's GetValueLocalizedString, and the
' setter writes it through SetValueLocalizedString, each with a fixed numeric key.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class ACIEmbedded
        Inherits Configuration(Of ACIEmbedded)

        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("ACI Embedded")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                ' Getter and setter use the same number here. Keep them equal when editing, or a
                ' read would not return what the setter stored.
                Return GetValueLocalizedString(8110781)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110781L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("ACI Embedded")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                ' Description uses its own key, which differs from Title's, so the two texts are
                ' read and written apart.
                Return GetValueLocalizedString(8110780)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110780L, value)
            End Set
        End Property

    End Class

End Namespace
