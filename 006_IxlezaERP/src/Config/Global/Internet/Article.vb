' Holds the per-language texts for the article page as properties of a Configuration(Of Article)
' settings object. Each property reads and writes one value under a fixed numeric key through the
' base class's GetValueLocalizedString and SetValueLocalizedString. The System.ComponentModel
' attributes give each property its label and group in a property grid.
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)>
  <ConfigurableByBranch()>
  Public Class Article

    Inherits Configuration(Of Article)

#Region "Constructors"

#End Region

    ''' <summary>
    ''' Each language maps to one string, and SortedList keeps entries ordered by the Languages key,
    ''' so a language can appear at most once.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Article")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' The getter and setter must pass the same key, 8110592. If only one is changed, writes go
        ' to a key that reads never consult.
        Return GetValueLocalizedString(8110592)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110592, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Article")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110593)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110593, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis stránky")>
    <Category("Article")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110594)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110594, value)
      End Set
    End Property
  End Class
End Namespace
