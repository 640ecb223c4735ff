' Models catalogue article attributes: a base type derives a lookup key from the trimmed name, and
' the sealed subclass adds a value, unit, type and interval flag. The value has a derived key of
' its own, and the list type joins attributes into one inline string, plain or with the name in a
' span element.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.General

Namespace Catalogs
Public Class ArticleAttributeBase

#Region "Properties"

    Public ReadOnly Property Key As String = ""
    ''' <summary>
    ''' The same normalisation backs every instance Key, so callers can compute a key from a raw
    ''' name to match stored attributes; Name must not be Nothing because Trim is called on it.
    ''' </summary>
    Public Shared ReadOnly Property [Key](ByVal Name As String) As String
        Get
            Return NxNormalize(Name.Trim(), False).ToUpperInvariant()
        End Get
    End Property

    Public ReadOnly Property Name As String = ""

#End Region

    Public Sub New(ByVal Name As String)

        _Name = Name.Trim
        _Key = [Key](Name)

    End Sub
End Class

<TypeConverter(GetType(ExpandableObjectConverter))>
Public NotInheritable Class ArticleAttribute
    Inherits ArticleAttributeBase

#Region "Properties"

    Public Property Value As String = ""
    Public Property Unit As Units = Units.unknown
    Public Property UnitName As String = ""

    ''' <summary>
    ''' A non-blank stored key wins; otherwise the key is the trimmed, upper-cased Value, so " abc "
    ''' yields "ABC".
    ''' </summary>
    Public Property ValueKey As String
        Get
            If iValueKey.Trim.Length > 0 Then
                Return iValueKey
            Else
                Return Me.Value.Trim.ToUpperInvariant
            End If
        End Get
        Set
            iValueKey = Value
        End Set
    End Property

    Private iValueKey As String = ""

    Public Property Type As AttributeType = AttributeType._na
    Public Property IsInterval As Boolean = False
#End Region

    Public Sub New(ByVal Name As String, ByVal Value As String, ByVal ValueNumeric As Double, ByVal Unit As Units, ByVal UnitName As String, ByVal Type As AttributeType, ByVal IsInterval As Boolean)

        MyBase.New(Name)

        Me.Value = Value.Trim
        ' Any non-zero number replaces the text: Value "abc" with 2.5 becomes "2.5"
        ' (current-culture formatting), while 0 keeps the text.
        If Not ValueNumeric = 0 Then Me.Value = ValueNumeric.ToString
        Me.Unit = Unit
        Me.UnitName = UnitName.Trim
        Me.Type = Type
        Me.IsInterval = IsInterval

    End Sub

    Public Sub New(ByVal Name As String, ByVal Value As String, ByVal UnitName As String, ByVal Type As String, ByVal IsInterval As Boolean)
        ' This overload turns Nothing arguments into empty strings before trimming, whereas the
        ' other overload calls Trim on them directly.
        MyBase.New(If(Not Name Is Nothing, Name, ""))

        Me.Value = If(Not Value Is Nothing, Value, "").Trim
        Me.IsInterval = IsInterval
        Me.UnitName = If(Not UnitName Is Nothing, UnitName, "").Trim
        If Me.ValueKey.Length = 0 Then Me.ValueKey = If(Not Value Is Nothing, Value, "").Trim.Trim.ToUpperInvariant()


        ' Codes are matched case-sensitively; any other code leaves Type at _na.
        Select Case Type
            Case "A"
                Me.Type = AttributeType.Alphanumeric
            Case "N"
                Me.Type = AttributeType.Numeric
            Case "K"
                Me.Type = AttributeType.Key
            Case "D"
                Me.Type = AttributeType.DateValue
            Case "V"
                Me.Type = AttributeType.WithoutValue
        End Select

    End Sub

#Region "Properties"

    Public ReadOnly Property ValueNumerical As Double
        Get
            Return Me.Value.ToDouble(0)
        End Get
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Plain and any unlisted format give the same text; a blank unit still leaves a trailing
    ''' space, as in "Color: red ".
    ''' </summary>
    Public Function ToString(ByVal Format As InlineAttributeFormatting) As String

        Select Case Format
            Case InlineAttributeFormatting.Plain
                Return Me.Name & ": " & Me.Value & " " & Me.UnitName
            Case InlineAttributeFormatting.Html
                Return "<span>" & Me.Name & "</span>" & ": " & Me.Value & " " & Me.UnitName
        End Select

        Return Me.Name & ": " & Me.Value & " " & Me.UnitName

    End Function
#End Region
End Class

Public Class ArticleAttributeList
    Inherits List(Of ArticleAttribute)

    ''' <summary>
    ''' Joins each attribute's text with ", ", giving "" for an empty list, e.g. "A: 1 kg, B: 2 cm".
    ''' </summary>
    Public ReadOnly Property InlineVersion(Optional ByVal Format As InlineAttributeFormatting = InlineAttributeFormatting.Plain) As String
        Get
            Dim result As String = ""

            For Each at As ArticleAttribute In Me
                If result = "" Then
                    result = at.ToString(Format)
                Else
                    result += ", " & at.ToString(Format)
                End If
            Next

            Return result
        End Get
    End Property

End Class
End Namespace
