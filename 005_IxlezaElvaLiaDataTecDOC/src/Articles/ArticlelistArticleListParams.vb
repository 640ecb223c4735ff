' Defines the option flags that control which article data an article list retrieves, along with a
' value class for OE numbers. The flags start from property defaults, and the constructor then
' overwrites them with one of three presets through ApplyPreset. ApplyPreset can also be called
' later to switch presets. GetDetails summarises the flags: it is true when any flag besides
' BasicData asks for more than basic data.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Catalogs

Namespace Articles

    Public MustInherit Class ArticleListParams
        Inherits ParamsBase

        ''' <summary>
        ''' Retrieve Details Attribute Values
        ''' </summary>
        Public ReadOnly Property GetDetails As Boolean
            Get
                ' BasicData is left out of the test, so the basic preset, where only BasicData is
                ' on, yields False, while list and detail each yield True.
                If Attributs Or
                    ImmediateAttributs Or
                    Info Or
                    ImmediateInfo Or
                    Thumbnails Or
                    Documents Or
                    ReplacedByNumbers Or
                    ReplacedNumbers Or
                    MainArticles Or
                    OENumbers Or
                    UsageNumbers Then

                    Return True

                End If
                Return False

            End Get
        End Property

        Public Sub New(Context As String, Language As Languages, Preset As Presets)
            MyBase.New(Context, Language)
            ' Runs after the property initializers, so the preset replaces the defaults declared
            ' below.
            ApplyPreset(Preset)
        End Sub

        Public Enum Presets
            basic
            list
            detail
        End Enum

        ''' <summary>
        ''' Sets all twelve content flags and leaves FilterArticleIDs and ProcessCSGraphics as they
        ''' are; a value outside the enum matches no case and changes nothing.
        ''' </summary>
        Public Sub ApplyPreset(Preset As Presets)
            Select Case Preset
                Case Presets.basic
                    BasicData = True
                    Attributs = False
                    ImmediateAttributs = False
                    Info = False
                    ImmediateInfo = False
                    Thumbnails = False
                    Documents = False
                    ReplacedByNumbers = False
                    ReplacedNumbers = False
                    MainArticles = False
                    OENumbers = False
                    UsageNumbers = False
                Case Presets.detail
                    BasicData = True
                    Attributs = True
                    ImmediateAttributs = True
                    Info = True
                    ImmediateInfo = True
                    Thumbnails = True
                    Documents = True
                    ReplacedByNumbers = True
                    ReplacedNumbers = True
                    MainArticles = True
                    OENumbers = True
                    UsageNumbers = True
                ' List differs from detail only in turning off ImmediateAttributs and Info.
                Case Presets.list
                    BasicData = True
                    Attributs = True
                    ImmediateAttributs = False
                    Info = False
                    ImmediateInfo = True
                    Thumbnails = True
                    Documents = True
                    ReplacedByNumbers = True
                    ReplacedNumbers = True
                    MainArticles = True
                    OENumbers = True
                    UsageNumbers = True
            End Select
        End Sub

        '===================================================================================================
        'Options Thumbnails, Documents, Billede og PDF Dokumenter
        '===================================================================================================
        Public Property Thumbnails As Boolean = True
        Public Property Documents As Boolean = True

        '===================================================================================================
        'Option Details, Oplysninger
        '===================================================================================================
        Public Property Attributs As Boolean = True ' Specifikationer
        ''' <summary>
        ''' Every flag starts True except ImmediateAttributs and ImmediateInfo, but the preset
        ''' applied in the constructor overwrites these starting values.
        ''' </summary>
        Public Property ImmediateAttributs As Boolean = False ' Nødvendige ekstra opkald slået fra
        Public Property ImmediateInfo As Boolean = False ' Nødvendige ekstra opkald slået fra
        Public Property BasicData As Boolean = True
        Public Property ReplacedByNumbers As Boolean = True ' Numre der erstatter dette Article Nummer
        Public Property ReplacedNumbers As Boolean = True ' Numre der erstattes af dette Article Nummer
        Public Property Info As Boolean = True ' Ekstra Oplysninger
        Public Property MainArticles As Boolean = True ' Hoved Artikler
        Public Property OENumbers As Boolean = True ' OE Numre
        Public Property UsageNumbers As Boolean = True ' Anvendelses Nummer

        '===================================================================================================
        'Option LoadBy
        '===================================================================================================
        Public Property FilterArticleIDs As New List(Of Integer)

        '===================================================================================================
        Public Property ProcessCSGraphics As Boolean = True


    End Class


    ''' <summary>
    ''' An immutable record of one OE number with its brand and the two integers SortNumber and
    ''' BlockNumber, all set once through the constructor.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class ArticleOENumber

        Public ReadOnly Property OE As String
        Public ReadOnly Property Brand As String
        Public ReadOnly Property SortNumber As Integer
        Public ReadOnly Property BlockNumber As Integer

        ''' <summary>
        ''' Writes the backing fields directly, because the read-only auto-properties have no
        ''' setters.
        ''' </summary>
        Public Sub New(OE As String, Brand As String, SortNumber As Integer, BlockNumber As Integer)
            _OE = OE
            _Brand = Brand
            _SortNumber = SortNumber
            _BlockNumber = BlockNumber
        End Sub

    End Class

End Namespace
