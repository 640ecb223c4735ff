' Holds the per-language texts for the basket page on a Configuration(Of Basket) object, using the
' same pattern as the other page classes. Every property forwards to GetValueLocalizedString or
' SetValueLocalizedString with its own fixed numeric key, and the attributes place it under the
' "Basket" group when edited in a property grid.
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)>
  <ConfigurableByBranch()>
  Public Class Basket

    Inherits Configuration(Of Basket)

#Region "Constructors"

#End Region

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Basket")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Key 8110625 belongs to this property alone. No other property shown reads or writes it,
        ' and the matching setter below uses the same number.
        Return GetValueLocalizedString(8110625)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110625, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Basket")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110626)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110626, value)
      End Set
    End Property

    ''' <summary>
    ''' ContentTitle is stored separately from the meta Title above, so the two texts can differ per
    ''' language.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis stránky")>
    <Category("Basket")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110627)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110627, value)
      End Set
    End Property
  End Class
End Namespace
