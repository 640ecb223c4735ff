' Represents one catalog article together with its documents, info texts, OE numbers and the
' manufacturers it applies to. Each article keeps the ArticleList passed in as its owner, and
' image and document requests go back through that list. There are two constructors: one for
' articles found through a vehicle, which keeps a separate link ID and the engine, and one for
' articles found by a code search, which records the searched code and its search type. The shared
' Load functions build an ArticleList for a single article number, process it, and return the
' first result whose code and brand match.
Imports System.ComponentModel
Imports Lds

Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles

Namespace Articles

  <TypeConverter(GetType(ExpandableObjectConverter))>
  Public Class Article
    Implements Catalogs.IArticle

#Region "Properties"

    ''' <summary>
    ''' Set only by the constructors. GetImage and GetDocument call through it, so they need an
    ''' article that was created with a non-Nothing owner.
    ''' </summary>
    Private _Owner As ArticleList = Nothing

    Public ReadOnly Property Owner As ArticleList
      Get
        Return _Owner
      End Get
    End Property

    ''' <summary>
    ''' Article identification number (<b>Primary key</b>).
    ''' </summary>
    Public Property ID As Integer = -1

    Public Property Name As String = String.Empty Implements Catalogs.IArticle.Name

    Public Property NameUnified As String = "" Implements Catalogs.IArticle.NameUnified

    Public Property BrandName As String = "" Implements Catalogs.IArticle.BrandName

    Private _Code As String = String.Empty

    ''' <summary>
    ''' Article number.
    ''' </summary>
    Public ReadOnly Property Code As String
      Get
        Return _Code
      End Get
    End Property

    ''' <summary>
    ''' Worked out again on every read from Code through NxNormalize. The Load functions do not use
    ''' it; they compare codes with ToCodePair instead.
    ''' </summary>
    Public ReadOnly Property CodePair As String
      Get
        Return Me.Code.NxNormalize(False, 45)
      End Get
    End Property

    Private _IDBrand As Integer = -1

    ''' <summary>
    ''' ID of the manufacturer the article is listed under. (<b>Link to A1BZ_MFA_ID:
    ''' Manual linking mask only!!!</b>)
    ''' </summary>
    Public ReadOnly Property IDBrand As Integer
      Get
        Return _IDBrand
      End Get
    End Property

    Private _IDName As Integer = -1

    Public ReadOnly Property IDName As Integer
      Get
        Return _IDName
      End Get
    End Property

    Private _IDState As ArticleStates = ArticleStates.unknown

    Public ReadOnly Property IDState As ArticleStates
      Get
        Return _IDState
      End Get
    End Property

    Private _ArticleLinkID As Integer = -1

    Public ReadOnly Property ArticleLinkID As Integer
      Get
        Return _ArticleLinkID
      End Get
    End Property

    Private _SearchedByCode As String = String.Empty

    Public ReadOnly Property SearchedByCode As String
      Get
        Return _SearchedByCode
      End Get
    End Property

    Private _SearchedByCodeType As Catalogs.TecDOC.CodeSearchType = Catalogs.TecDOC.CodeSearchType.unknown

    Public ReadOnly Property SearchedByCodeType As Catalogs.TecDOC.CodeSearchType
      Get
        Return _SearchedByCodeType
      End Get
    End Property

    Private _Vehicle As Vehicles.Engine = Nothing

    Public ReadOnly Property Vehicle As Engine
      Get
        Return _Vehicle
      End Get
    End Property

    Public Property StateName As String = ""
    Public Property HasCsGraphics As Boolean = False
    Public Property HasUsage As Boolean = False
    Public Property HasSecurityInfo As Boolean = False
    Public Property HasPartsList As Boolean = False
    ''' <summary>
    ''' False both when Documents has been set to Nothing and when the list is empty. Documents
    ''' starts as a new list but is settable, so both cases are checked.
    ''' </summary>
    Public ReadOnly Property HasDocuments As Boolean
      Get
        If Me.Documents Is Nothing Then
          Return False
        Else
          If Me.Documents.Count > 0 Then
            Return True
          Else
            Return False
          End If
        End If
      End Get
    End Property
    Public Property UsageNumber As String = ""
    Public Property Partslist As Data.TecDOC.Articles.ArticlePartsList = Nothing
    Public Property Attributes As New Catalogs.ArticleAttributeList Implements Catalogs.IArticle.Attributes
    Public Property Documents As New List(Of ArticleDocument)
    ''' <summary>
    ''' Builds a fresh list on each call holding the documents whose Category equals the argument.
    ''' Adding to or removing from the result does not change Documents. When no document matches,
    ''' the result is an empty list.
    ''' </summary>
    Public ReadOnly Property Documents(ByVal Category As Catalogs.DocumentCategory) As List(Of ArticleDocument)
      Get
        Dim _Return As New List(Of ArticleDocument)

        For Each oItem In Me.Documents
          If oItem.Category = Category Then _Return.Add(oItem)
        Next

        Return _Return
      End Get
    End Property
    Public Property EngineCodes As New List(Of String)
    Public Property OENumbers As New List(Of ArticleOENumber)
    Public Property Info As New List(Of ArticleInfo)
    Public Property AdditionalName As String = ""
    Public Property QtyPerPackingUnit As Double = 1
    Public Property ReplacedByNumber As String = ""
    Public Property ReplacingNumber As String = ""
    ''' <summary>
    ''' Indicates if the article is hidden due to client restrictions (Filtering).
    ''' </summary>
    Public Property HiddenByBrand As Boolean Implements Catalogs.IArticle.HiddenByBrand
    ''' <summary>
    ''' Indicates if the article is hidden due to client restrictions (Filtering).
    ''' </summary>
    Public Property HiddenByCriteria As Boolean Implements Catalogs.IArticle.HiddenByCriteria
    ''' <summary>
    ''' Indicates if the article can be purchased.
    ''' </summary>
    Public Property HiddenByAvailability As Boolean = False Implements Catalogs.IArticle.HiddenByAvailability
    ''' <summary>
    ''' Indicates if the article is sold only under special conditions.
    ''' </summary>
    Public Property HiddenByConditions As Boolean = False Implements Catalogs.IArticle.HiddenByConditions
    ''' <summary>
    ''' Returns True in every case. Availability filtering is held separately in
    ''' HiddenByAvailability.
    ''' </summary>
    Public ReadOnly Property IsAvailable As Boolean Implements Catalogs.IArticle.IsAvailable
      Get
        Return True
      End Get
    End Property

    ''' <summary>
    ''' False by default, and set to True as the last step of both constructors. As a result, any
    ''' Article built through either constructor reports Valid = True.
    ''' </summary>
    Private _Valid As Boolean = False

    Public ReadOnly Property Valid As Boolean
      Get
        Return _Valid
      End Get
    End Property

    Public Property Applications As New List(Of ArticleApplicationManufacturer)

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Constructor for articles found by vehicle search. ArticleLinkID comes from LinkID, and
    ''' Vehicle holds the engine that was searched. SearchedByCode stays empty and
    ''' SearchedByCodeType stays unknown.
    ''' </summary>
    Public Sub New(ByVal Owner As ArticleList, ByVal ID As Integer, ByVal IDState As ArticleStates, ByVal IDBrand As Integer, ByVal Code As String, ByVal Name As String, ByVal BrandName As String, ByVal LinkID As Integer, ByVal GenericArticleID As Integer, ByVal SearchedByVehicle As Engine)

      _Owner = Owner

      Me.ID = ID
      _IDState = IDState
      _Code = Code
      _IDBrand = IDBrand
      Me.BrandName = BrandName
      _IDName = GenericArticleID
      Me.Name = Name
      _ArticleLinkID = LinkID

      _Vehicle = SearchedByVehicle

      _Valid = True

    End Sub

    ''' <summary>
    ''' Constructor for articles found by code search. It has no separate link ID, so ArticleLinkID
    ''' is set to the article ID. Vehicle stays Nothing.
    ''' </summary>
    Public Sub New(ByVal Owner As ArticleList, ByVal ID As Integer, ByVal IDState As ArticleStates, ByVal IDBrand As Integer, ByVal Code As String, ByVal Name As String, ByVal BrandName As String, ByVal GenericArticleID As Integer, ByVal SearchedByCode As String, ByVal SearchedByCodeType As Catalogs.TecDOC.CodeSearchType)

      _Owner = Owner

      Me.ID = ID
      _IDState = IDState
      _Code = Code
      _IDBrand = IDBrand
      Me.BrandName = BrandName
      _IDName = GenericArticleID
      Me.Name = Name

      _ArticleLinkID = ID

      _SearchedByCode = SearchedByCode
      _SearchedByCodeType = SearchedByCodeType

      _Valid = True

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs a one-article search and returns the matching article, or Nothing when no processed
    ''' result matches. A result matches when its code equals the requested code after ToCodePair
    ''' and ToUpperInvariant, and its IDBrand is equal. Because of the upper-casing, codes that
    ''' differ only in letter case still match. The first match in _List.Values wins.
    ''' </summary>
    Public Shared Function Load(ByVal Language As Culture.Languages, ByVal Code As String, ByVal IDBrand As Integer, ByVal Preset As ArticleListParams.Presets) As Article

      Dim _List As New ArticleList(New ArticleList.ParamsByArticleNumber("", Language, Code, IDBrand, Preset))

      _List.Process()

      For Each oItem In _List.Values
        If oItem.Code.ToCodePair().ToUpperInvariant().Equals(Code.ToCodePair().ToUpperInvariant()) And
           oItem.IDBrand = IDBrand Then
          Return oItem
        End If
      Next

      Return Nothing

    End Function

    ''' <summary>
    ''' Does the same as the code-and-brand overload, but takes the code and brand from an existing
    ''' article.
    ''' </summary>
    Public Shared Function Load(ByVal Language As Culture.Languages, ByVal Article As Article, ByVal Preset As ArticleListParams.Presets) As Article

      Dim _List As New ArticleList(New ArticleList.ParamsByArticleNumber("", Language, Article, Preset))

      _List.Process()

      For Each oItem In _List.Values
        If oItem.Code.ToCodePair().ToUpperInvariant().Equals(Article.Code.ToCodePair().ToUpperInvariant()) And
           oItem.IDBrand = Article.IDBrand Then
          ' Only this overload processes the parts list of the matched article before returning
          ' it. It does so only when HasPartsList is set.
          If oItem.HasPartsList Then oItem.Partslist.Process()
          Return oItem
        End If
      Next

      Return Nothing

    End Function

    Public Function GetImage(ByVal ID As String) As Drawing.Image

      ' Forwards the request to the owning list.
      Return Me.Owner.GetImage(ID)

    End Function

    Public Function GetDocument(ByVal ID As String) As IO.MemoryStream

      Return Me.Owner.GetDocument(ID)

    End Function

    Public Overrides Function ToString() As String
      ' Shows only the ID; for example, an article with ID 42 gives "ArticleID=42".
      Return "ArticleID=" + CStr(Me.ID)
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Holds the ID and name of a manufacturer an article applies to. Instances are kept in
  ''' Article.Applications and cannot be changed after construction.
  ''' </summary>
  Public Class ArticleApplicationManufacturer

#Region "Properties"

    Public ReadOnly Property ID As Integer = -1

    Public ReadOnly Property Name As String = ""

#End Region

#Region "Constructor"

    Public Sub New(ByVal ID As Integer, ByVal Name As String)

      ' The properties are read-only auto-properties, so the constructor writes their backing
      ' fields directly.
      _ID = ID
      _Name = Name

    End Sub

#End Region

  End Class

  <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
  Public Class ArticleDocument
    Inherits Catalogs.ArticleDocument

#Region "Properties"

#End Region

#Region "Constructor"

    Public Sub New(ByVal ID As String, ByVal Name As String, ByVal Source As Catalogs.DocumentSource, ByVal Category As Catalogs.DocumentCategory, ByVal File As String, ByVal TypeName As String)
      MyBase.New(ID, Name, Source, Category, File, TypeName)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Function to get the Image object from the document URL.
    ''' </summary>
    Public Overrides Function BinnaryFormat() As Drawing.Image

      ' Loads the image from the URL of the base document.
      Return MyBase.ImageFromURL(MyBase.URL)

    End Function

#End Region

  End Class

  ''' <summary>
  ''' Holds one info entry of an article: its ID, a numeric type ID, the type name and the text.
  ''' Instances are collected in Article.Info.
  ''' </summary>
  <TypeConverter(GetType(ExpandableObjectConverter))>
  Public Class ArticleInfo

    Public Property ID As Integer

    Public Property IDType As Long

    Public Property Type As String = ""

    Public Property Text As String

    Public Sub New(ByVal ID As Integer, ByVal IDType As Long, ByVal Type As String, ByVal Text As String)

      MyBase.New()

      Me.ID = ID
      Me.IDType = IDType
      Me.Type = Type
      Me.Text = Text

    End Sub

  End Class

End Namespace
