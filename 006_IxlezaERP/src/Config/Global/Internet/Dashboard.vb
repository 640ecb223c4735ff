' Holds the per-language texts for the dashboard page on a Configuration(Of Dashboard) object.
' Each property forwards to GetValueLocalizedString or SetValueLocalizedString with its own fixed
' key, and the attributes group all three under "Dashboard" in a property grid.
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)>
  <ConfigurableByBranch()>
  Public Class Dashboard

    Inherits Configuration(Of Dashboard)

#Region "Constructors"

#End Region

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Dashboard")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Title uses 8110640, but Description uses 8110642 and ContentTitle uses 8110641. The keys
        ' do not follow declaration order, so renumbering by position would swap stored texts.
        Return GetValueLocalizedString(8110640)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110640, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Dashboard")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Key 8110642 is shared only by this getter and the setter below it.
        Return GetValueLocalizedString(8110642)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110642, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis stránky")>
    <Category("Dashboard")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110641)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110641, value)
      End Set
    End Property
  End Class
End Namespace
