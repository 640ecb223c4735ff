' Holds a user's display settings for TecDOC catalogue results. Each property maps to one numeric
' setting ID that is read and written through the inherited ConfigurationUser helpers. The
' settings cover two grouping flags, the initial state of group rows, and whether item details and
' the filter column are shown. The System.ComponentModel attributes decide how a property grid
' labels, groups and edits them.
Imports System.ComponentModel

Namespace Config.User.Catalogues
  Public Class TecDOC
    Inherits ConfigurationUser(Of TecDOC)

    <DisplayName("Seskupit podle výrobce")>
    <Category("Zobrazení")>
    <Description("")>
    <Browsable(True)>
    Public Property GroupResultsByBrand As Boolean
      Get
        Return GetValueBoolean(10010005, False)
      End Get
      Set(value As Boolean)
        SetValueBoolean(10010005, value)
      End Set
    End Property

    <DisplayName("Seskupit podle skupiny")>
    <Category("Zobrazení")>
    <Description("")>
    <Browsable(True)>
    Public Property GroupResultsByName As Boolean
      Get
        Return GetValueBoolean(10010006, False)
      End Get
      Set(value As Boolean)
        SetValueBoolean(10010006, value)
      End Set
    End Property

    <DisplayName("Zobrazení seskupených položek")>
    <Category("Zobrazení")>
    <Description("Výchozí stav řádku pro seskupení (sbaleno,rozbaleno)")>
    <CustomConverter(CustomConverters.EnumDescConverter)>
    <[ReadOnly](False)>
    <Browsable(True)>
    Public Property GroupByRowInitialState As GroupByRowInitialStates
      Get
        ' The integer read back is converted to GroupByRowInitialStates. With the enum's implicit
        ' numbering, _Colpased is 0 and _Expanded is 1, so the second argument here is 1 and a
        ' stored 0 shows collapsed.
        Return GetValueInteger(10010007, GroupByRowInitialStates._Expanded)
      End Get
      Set(value As GroupByRowInitialStates)
        ' Stores the enum as its integer value, 0 or 1, which is the form the getter reads back.
        SetValueInteger(10010007, value)
      End Set
    End Property
    ''' <summary>
    ''' The members have no explicit values, so their order sets their numbers, and reordering them
    ''' would change what stored settings mean. The Description attributes hold the Czech labels for
    ''' each state.
    ''' </summary>
    Public Enum GroupByRowInitialStates As Integer
      <Description("Sbalené")>
      _Colpased
      <Description("Rozbalené")>
      _Expanded
    End Enum

    <DisplayName("Zobrazovat detaily položek")>
    <Category("Zobrazení")>
    <Description("Zobrazit obrázek, vlastnosti u každého řádku (v opačném případě pouze seznam položek)")>
    <Browsable(True)>
    Public Property ViewDetails As Boolean
      Get
        ' Unlike the two grouping flags, the details and filter settings pass True as the second
        ' argument.
        Return GetValueBoolean(10010008, True)
      End Get
      Set(value As Boolean)
        SetValueBoolean(10010008, value)
      End Set
    End Property

    <DisplayName("Zobrazovat sloupec filtrů")>
    <Category("Pracovní plocha")>
    <Description("")>
    <Browsable(True)>
    Public Property ViewFilters As Boolean
      Get
        Return GetValueBoolean(10010009, True)
      End Get
      Set(value As Boolean)
        SetValueBoolean(10010009, value)
      End Set
    End Property

  End Class
End Namespace
