' Models product-filter criteria for catalog articles, plus a small keyword helper. A
' CriteriaFilterArticleAttribute owns CriteriaFilterArticleAttributeValue entries whose Selected
' flags drive HasMatch, Count and the interval bounds, so callers set Selected before asking
' whether an ArticleAttribute passes. Brands are gathered in a sorted list keyed by a normalized
' manufacturer name, so names that differ only in spaces or case become one entry. Engine splits
' free text into keywords and guesses from the digit ratio whether a token is a code.
' GetUnifiedName picks the name an article is shown under.
Imports Ixleza.ElvaLia.TypeExtensions

Namespace Catalogs
''' <summary>
''' One filterable attribute. Its Type decides how HasMatch and MatchedValue compare values, and the
''' ExpandableObjectConverter lets property grids expand it.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public NotInheritable Class CriteriaFilterArticleAttribute
    Inherits Catalogs.ArticleAttributeBase

    Public Property ArticlesCount As Integer = 0
    ''' <summary>
    ''' Sums Count over selected values only, so an attribute with nothing selected reports 0.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Dim N As Integer = 0
            For Each V In Values
                If V.Selected Then
                    N += V.Count
                End If
            Next
            Return N
        End Get
    End Property
    Public Property Type As Catalogs.AttributeType = Catalogs.AttributeType._na
    Public Property UnitName As String = ""
    Public Property IsInterval As Boolean = False
    Public Property Values As New List(Of Catalogs.CriteriaFilterArticleAttributeValue)
    Public Property Filtered As Boolean = False


    Public Sub New(Name As String, Type As Catalogs.AttributeType,
                   UnitName As String, IsInterval As Boolean)
        MyBase.New(Name)
        Me.Type = Type
        Me.UnitName = UnitName
        Me.IsInterval = IsInterval
    End Sub

    ''' <summary>
    ''' A Key attribute is empty only when it has no values. Any other type is also empty with
    ''' exactly one value, so a single-option non-key filter counts as empty.
    ''' </summary>
    ReadOnly Property IsEmpty As Boolean
        Get
            If Type = Catalogs.AttributeType.Key Then
                If Values.Count > 0 Then
                    Return False
                Else
                    Return True
                End If
            Else
                If Values.Count > 1 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Get
    End Property
    ReadOnly Property IntervalMaxValue As Double
        Get
            Dim Max As Double? = Nothing
            For Each V In Values
                If V.Selected Then
                    Dim Num As Double = V.Value.ToDouble
                    If (Not Max.HasValue) OrElse (Num > Max) Then
                        Max = V.Value.ToDouble
                    End If
                End If
            Next
            If Not Max.HasValue Then Return IntervalMinValue
            Return Max
        End Get
    End Property
    ''' <summary>
    ''' Smallest selected value, or 0 when nothing is selected. With "10", "2.5" and "40" selected
    ''' this gives 2.5, and IntervalMaxValue gives 40.
    ''' </summary>
    ReadOnly Property IntervalMinValue As Double
        Get
            Dim Min As Double? = Nothing
            For Each V In Values
                If V.Selected Then
                    Dim Num As Double = V.Value.ToDouble
                    If (Not Min.HasValue) OrElse (Num < Min) Then
                        Min = V.Value.ToDouble
                    End If
                End If
            Next
            If Not Min.HasValue Then Return 0
            Return Min
        End Get
    End Property
    ''' <summary>
    ''' True when no value is unselected, which includes an empty Values list. HasMatch uses this to
    ''' let any attribute through.
    ''' </summary>
    Private Function AllOptionsEnabled() As Boolean
        For Each vValue In Values
            If vValue.Selected = False Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Compares against Value case-insensitively and without trimming, and ignores whether the
    ''' value is selected.
    ''' </summary>
    Function ContainsValue(Value As String) As String
        For Each vValue In Values
            If vValue.Value.ToUpperInvariant.Equals(Value.ToUpperInvariant) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Decides whether an article attribute passes this filter. With every option selected, or none
    ''' defined, it passes at once. Otherwise only selected values can match, compared in the way
    ''' Type chooses.
    ''' </summary>
    Function HasMatch(Attribute As ArticleAttribute) As Boolean
        If AllOptionsEnabled() Then Return True
        Select Case Me.Type
            Case AttributeType.Key
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    ' Key attributes compare ValueKey case-insensitively, without trimming.
                    If V.Selected = True And V.ValueKey.ToUpperInvariant.Equals(Attribute.ValueKey.ToUpperInvariant) Then Return True
                Next
            Case AttributeType.Alphanumeric
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Selected = True And V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return True
                Next
            Case AttributeType.Numeric
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Selected = True And (V.ValueKey.Trim.ToUpperInvariant.Equals(Attribute.ValueKey.Trim.ToUpperInvariant) OrElse V.ValueKey.Equals(Attribute.ValueKey.ToDouble().ToString("#0.00"))) Then Return True
                Next
            Case Catalogs.AttributeType.DateValue
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Selected = True And V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return True
                Next
            Case Catalogs.AttributeType.Interval
                ' Checks only the bounds, inclusive at both ends. With 2.5 and 40 selected, an
                ' attribute value of 12 passes even though 12 is not itself selected, and 41
                ' fails.
                If Attribute.Value.ToDouble >= Me.IntervalMinValue And Attribute.Value.ToDouble <= Me.IntervalMaxValue Then
                    Return True
                Else
                    Return False
                End If
            Case Else
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Selected = True And V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return True
                Next
        End Select
        ' Reached when no selected value matched in the list-based cases.
        Return False
    End Function
    ''' <summary>
    ''' Finds the value entry for an attribute whether or not it is selected. Key compares ValueKey
    ''' case-insensitively; every other type compares the trimmed Value case-insensitively. Returns
    ''' Nothing when no entry matches.
    ''' </summary>
    Friend Function MatchedValue(Attribute As ArticleAttribute) As CriteriaFilterArticleAttributeValue
        Select Case Me.Type
            Case AttributeType.Key
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.ValueKey.ToUpperInvariant.Equals(Attribute.ValueKey.ToUpperInvariant) Then Return V
                Next
            Case AttributeType.Alphanumeric
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return V
                Next
            Case AttributeType.Numeric
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return V
                Next
            Case Catalogs.AttributeType.DateValue
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return V
                Next
            Case Catalogs.AttributeType.Interval
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return V
                Next
            Case Else
                For Each V As Catalogs.CriteriaFilterArticleAttributeValue In Values
                    If V.Value.Trim.ToUpperInvariant.Equals(Attribute.Value.Trim.ToUpperInvariant) Then Return V
                Next
        End Select
        Return Nothing
    End Function
End Class
''' <summary>
''' One option of a filter attribute. Value and ValueKey are fixed at construction, while Count and
''' Selected are set afterwards by the owner.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public NotInheritable Class CriteriaFilterArticleAttributeValue

    Public Property Count As Integer = 0
    Public ReadOnly Property Value As String = ""
    Public ReadOnly Property ValueKey As String = ""
    Public Property Selected As Boolean = False

    Public Sub New(Value As String, ValueKey As String)
        _Value = Value
        _ValueKey = ValueKey
    End Sub
    ReadOnly Property ValueKeyHash As Integer
        Get
            Return Value.GetHashCode
        End Get
    End Property
End Class
''' <summary>
''' A brand entry whose Key is derived from Name at construction, so two names differing only in
''' spaces or letter case share one Key.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public NotInheritable Class CriteriaFilterArticleBrand

    Public Property Count As Integer = 0
    Public ReadOnly Property Key As String
    ''' <summary>
    ''' Removes spaces, decomposes with Unicode FormD and upper-cases invariantly, so "Foo bar" and
    ''' "FOO BAR" both give "FOOBAR". FormD splits accented letters into a base letter and a
    ''' combining mark, so composed and decomposed spellings of one name also give the same key.
    ''' </summary>
    Public Shared ReadOnly Property Key(ManufacturerName As String) As String
        Get
            Return ManufacturerName.Replace(" ", "").Normalize(System.Text.NormalizationForm.FormD).ToUpperInvariant
        End Get
    End Property
    Public ReadOnly Property Name As String
    Public Property Hidden As Boolean = False

    Public Sub New(Name As String)
        _Key = Key(Name)
        _Name = Name
    End Sub
    ReadOnly Property ValueKeyHash As Integer
        Get
            Return Me.Name.GetHashCode
        End Get
    End Property
End Class
''' <summary>
''' Brands sorted by normalized key with SortedList's default string comparer.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public NotInheritable Class CriteriaFilterArticleBrandList
    Inherits SortedList(Of String, CriteriaFilterArticleBrand)

    ''' <summary>
    ''' Protected and hidden from designers, so code using this type adds through Add(Brand), which
    ''' derives the key itself.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Protected Overloads Sub Add(Key As String, Value As CriteriaFilterArticleBrand)
        MyBase.Add(Key, Value)
    End Sub
    Overloads Sub Add(Brand As String)
        ' A brand whose normalized key is already present is ignored, so the first spelling added
        ' keeps its Name. Adding "foo bar" after "Foo Bar" changes nothing.
        Dim Key As String = CriteriaFilterArticleBrand.Key(Brand)
        If Not Me.ContainsKey(Key) Then
            MyBase.Add(Key, New CriteriaFilterArticleBrand(Brand))
        End If
    End Sub

End Class
End Namespace

Namespace Catalogs.Fulltext
''' <summary>
''' Keeps no state between calls.
''' </summary>
Public Class Engine

    Sub New()

    End Sub
    ''' <summary>
    ''' Turns each listed punctuation character into a space, then splits on spaces with NxSplit.
    ''' </summary>
    Public Function PrepareKeyWords(Text As String) As Array
        Dim keyWords As String = Text


        keyWords = keyWords.Replace(",", Chr(32))
        keyWords = keyWords.Replace(";", Chr(32))
        keyWords = keyWords.Replace(":", Chr(32))
        keyWords = keyWords.Replace("-", Chr(32))
        keyWords = keyWords.Replace("_", Chr(32))
        keyWords = keyWords.Replace("/", Chr(32))
        keyWords = keyWords.Replace("\", Chr(32))
        keyWords = keyWords.Replace(".", Chr(32))
        keyWords = keyWords.Replace("&", Chr(32))
        keyWords = keyWords.Replace("@", Chr(32))
        keyWords = keyWords.Replace("*", Chr(32))
        keyWords = keyWords.Replace("!", Chr(32))
        keyWords = keyWords.Replace("?", Chr(32))
        keyWords = keyWords.Replace("'", Chr(32))
        ' One Replace pass halves runs of spaces rather than collapsing them, so four spaces
        ' become two. Quotes replaced after this step can create new runs.
        keyWords = keyWords.Replace("  ", Chr(32))
        keyWords = keyWords.Replace("""", Chr(32))


        Return keyWords.NxSplit(Chr(32))


    End Function

    ''' <summary>
    ''' For text longer than 5 characters, returns true when digits outnumber the other characters.
    ''' "AB12345" has 5 digits against 2 and counts as a code; "ABC123" has 3 against 3 and does
    ''' not. Shorter text is judged by IsNumeric.
    ''' </summary>
    Public Function IsProbablyCode(str As String) As Boolean
        Try
            If str.Length > 5 Then
                Dim NumCount As Integer = GetNumCount(str)
                If NumCount > (str.Length - NumCount) Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return str.IsNumeric()
            End If
        Catch ex As Exception
            ' Any exception, such as reading Length when Nothing is passed, gives False.
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Counts digits by deleting every \D match and measuring what remains. .NET regex treats any
    ''' Unicode decimal digit as a digit, so those count too.
    ''' </summary>
    Public Function GetNumCount(str As String) As Integer
        Dim pattern As String = "\D"
        Dim result As String = System.Text.RegularExpressions.Regex.Replace(str, pattern, "")
        Return result.Length
    End Function

End Class
End Namespace

Namespace Catalogs
    Public Module IArticleExtension
        <Runtime.CompilerServices.Extension>
        Function GetUnifiedName(Value As Catalogs.IArticle) As String
            ' Falls back to Name when NameUnified is Nothing, empty or whitespace only.
            If Value.NameUnified Is Nothing Then
                Return Value.Name
            ElseIf Value.NameUnified.Trim.Length = 0 Then
                Return Value.Name
            Else
                Return Value.NameUnified
            End If
        End Function
    End Module
End Namespace
