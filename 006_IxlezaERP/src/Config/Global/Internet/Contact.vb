' Holds the per-language texts for the contact page on a Configuration(Of Contact) object. Each
' property passes a fixed numeric key to the base class's localized getter or setter, and the
' ComponentModel attributes set its label and group for property-grid editing.
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)>
  <ConfigurableByBranch()>
  Public Class Contact

    Inherits Configuration(Of Contact)

#Region "Constructors"

#End Region

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Contact")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Getter and setter share key 8110622. The next two properties use 8110623 and 8110624,
        ' and no other property shown uses any of them.
        Return GetValueLocalizedString(8110622)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110622, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Contact")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110623)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110623, value)
      End Set
    End Property

    ''' <summary>
    ''' The page heading is a separate key from the meta title, so changing one never alters the
    ''' other.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis stránky")>
    <Category("Contact")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110624)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110624, value)
      End Set
    End Property
  End Class
End Namespace
