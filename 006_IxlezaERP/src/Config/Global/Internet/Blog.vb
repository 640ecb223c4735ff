' Groups the blog's settings into three sub-objects: the blog home page, categories and posts.
' Each sub-object is obtained from Configuration(Of T).Inherit with the Blog instance as argument.
' BlogHome, defined here as well, holds the localized texts for the blog home page under fixed
' numeric keys in the same way as the other page classes.
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)>
  <ConfigurableByBranch()>
  Public Class Blog

    Inherits Configuration(Of Blog)

#Region "Constructors"

#End Region

    ''' <summary>
    ''' This property has no setter. The sub-object is produced anew by each Get through Inherit and
    ''' is expanded in place in the property grid instead of being assigned.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Hlavní stránka")>
    <Category("Blog home")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property BlogHome As BlogHome
      Get
        ' Passing Me hands the current Blog instance to Inherit, so the returned BlogHome is built
        ' in relation to this object and not as a free-standing configuration.
        Return Configuration(Of BlogHome).Inherit(Me)
      End Get
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Kategorie")>
    <Category("Category")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Category As Category
      Get
        ' Category and Post use the same Inherit(Me) call, so all three sub-objects come from one
        ' parent instance.
        Return Configuration(Of Category).Inherit(Me)
      End Get
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Příspěvek")>
    <Category("Post")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Post As Post
      Get
        Return Configuration(Of Post).Inherit(Me)
      End Get
    End Property

  End Class

  ''' <summary>
  ''' The per-language texts for the blog home page sit under the "Blog home" group, matching the
  ''' group name the Blog.BlogHome property uses.
  ''' </summary>
  <Browsable(True)>
  <ConfigurableByBranch()>
  Public Class BlogHome

    Inherits Configuration(Of BlogHome)

#Region "Constructors"

#End Region

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Blog home")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Keys 8110735 to 8110737 follow property order here. Each setter reuses its getter's key.
        Return GetValueLocalizedString(8110735)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110735, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Blog home")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110736)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110736, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis stránky")>
    <Category("Blog home")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110737)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110737, value)
      End Set
    End Property
  End Class
End Namespace
