' Stores the meta title, meta description and heading of a motorcycle model page as localized text
' maps. Each property delegates to the Configuration base, reading with GetValueLocalizedString
' and writing with SetValueLocalizedString under a fixed key used by both halves. The motorcycle
' parent class exposes this object through its Model property, obtained with Inherit.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycleModel
        Inherits Configuration(Of TecDocMotorcycleModel)

        ''' <summary>
        ''' Empty public constructor; all values are held by the base class.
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
                ' Reads the title list; getter and setter both name this key.
                Return GetValueLocalizedString(8110866)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110866L, value)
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
                Return GetValueLocalizedString(8110867)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The setter passes the list on unchanged, whatever languages it holds.
                SetValueLocalizedString(8110867L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc Model")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                ' This is the third key of the run used in this class.
                Return GetValueLocalizedString(8110868)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110868L, value)
            End Set
        End Property

    End Class

End Namespace
