' Holds the meta title and meta description for the home page as per-language texts on a
' Configuration(Of Home) object, each under its own fixed numeric key. Unlike most other page
' classes here, it has no ContentTitle property.
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)> _
  <ConfigurableByBranch()> _
  Public Class Home

    Inherits Configuration(Of Home)

#Region "Constructors"

#End Region

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Home")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Getter and setter share key 8110589, and Description uses 8110590.
        Return GetValueLocalizedString(8110589)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110589, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Home")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110590)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110590, value)
      End Set
    End Property

  End Class
End Namespace
