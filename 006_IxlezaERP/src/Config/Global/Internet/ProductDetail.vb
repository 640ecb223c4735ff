' Holds the per-language texts for the product detail page on a Configuration(Of ProductDetail)
' object. It has three page-level texts and four headings for the product's information tab. Each
' property passes its own fixed numeric key to GetValueLocalizedString or SetValueLocalizedString.
' The Category attribute splits them into two property-grid groups: "Product detail" and "Product
' detail - information tab".
Imports System.ComponentModel

Namespace Config.Global.Internet

  <Browsable(True)> _
  <ConfigurableByBranch()> _
  Public Class ProductDetail
    Inherits Configuration(Of ProductDetail)

#Region "Constructors"

#End Region

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta title")>
    <Category("Product detail")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' The page-level keys 8110732 to 8110734 follow declaration order. Each setter reuses its
        ' getter's number.
        Return GetValueLocalizedString(8110732)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110732, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Meta description")>
    <Category("Product detail")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110733)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110733, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis stránky")>
    <Category("Product detail")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110734)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110734, value)
      End Set
    End Property

    ''' <summary>
    ''' The next four properties hold headings shown inside the information tab. Their shared
    ''' Category groups them together in the property grid, apart from the page meta texts above.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis v popisu")>
    <Category("Product detail - information tab")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property SeoPageProductDetailInformationTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' The information-tab keys jump to 8110923 to 8110926, well apart from the page-level
        ' keys, and follow declaration order.
        Return GetValueLocalizedString(8110923)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110923, value)
      End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch()>
    <DisplayName("Nadpis parametrů v popisu")>
    <Category("Product detail - information tab")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property SeoPageProductDetailInformationParamtersTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110924)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110924, value)
      End Set
    End Property

    ''' <summary>
    ''' Unlike the properties above, this one and the next carry no Browsable or
    ''' ConfigurableByBranch attribute. A property without BrowsableAttribute is still shown in a
    ''' property grid, because browsable is the default.
    ''' </summary>
    <DisplayName("Nadpis OE v popisu")>
    <Category("Product detail - information tab")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property SeoPageProductDetailInformationOENumbersTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        Return GetValueLocalizedString(8110925)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110925, value)
      End Set
    End Property

    <DisplayName("Nadpis aplikací ve vozidlech v popisu")>
    <Category("Product detail - information tab")>
    <Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property SeoPageProductDetailInformationApplicationTitle As SortedList(Of ElvaLia.Culture.Languages, String)
      Get
        ' Key 8110926 is the last of the information-tab range, and the setter below uses the same
        ' value.
        Return GetValueLocalizedString(8110926)
      End Get
      Set(value As SortedList(Of ElvaLia.Culture.Languages, String))
        SetValueLocalizedString(8110926, value)
      End Set
    End Property


  End Class
End Namespace
