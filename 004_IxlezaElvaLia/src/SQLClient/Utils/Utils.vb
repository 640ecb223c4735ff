' Provides static helpers for building SQL text by hand: date and number formatting into literals,
' string escaping with optional length limits, comment stripping from query text and a
' .NET-to-SqlDbType mapping. Date and number helpers turn Nothing, DBNull and unconvertible input
' into a null text or 0 instead of throwing. Escaping doubles single quotes before cutting to
' length, and then removes any lone trailing quote.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Ixleza.ElvaLia.Culture.DateTime

Namespace SQLClient.Utils
    Public Class DateTime
        ''' <summary>
        ''' A fixed day-first pattern used for SQL date literals regardless of the current culture.
        ''' </summary>
        Public Shared ReadOnly Property SQLPattern As String
            Get
                Return "dd.MM.yyyy HH:mm:ss"
            End Get
        End Property
        Public Shared ReadOnly Property SQLPatterns As String()
            Get
                ' Culture-derived patterns come first (long date with long time, short date with
                ' long time, short date with short time). They are followed by fixed day-first
                ' forms with and without time and zero padding.
                Dim Formaty() As String = {System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.LongDatePattern & " " & System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.LongTimePattern,
                                           System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.LongTimePattern(),
                                           System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern,
                                           "dd.MM.yyyy HH:mm:ss",
                                           "d.M.yyyy H:mm:ss", "dd.MM.yyyy", "d.M.yyyy"}
                Return Formaty
            End Get
        End Property
        ''' <summary>
        ''' Returns a quoted literal or the unquoted text Null. Nothing, DBNull, a value whose date
        ''' part is 1 January of year 1, and anything CDate cannot convert all give Null. Example:
        ''' day 5, month 3 at 14:07:09 renders as '05.03.' plus the four-digit year plus '
        ''' 14:07:09', inside single quotes.
        ''' </summary>
        Public Shared Function ToSQLDate(d As Object) As String
            Try
                If d Is Nothing Then Return "Null"
                If d Is System.DBNull.Value Then Return "Null"
                Dim b As Date = CDate(d)
                If b.Year = 1 And b.Month = 1 And b.Day = 1 Then Return "Null"
                Return "'" & b.ToString(SQLPattern) & "'"
            Catch
                Return "Null"
            End Try
        End Function
        ''' <summary>
        ''' Same as the three-argument form, using the unquoted text Null for missing values.
        ''' </summary>
        Public Shared Function ToSQLDate(d As Object, BeginDay As Boolean) As String
            Return ToSQLDate(d, BeginDay, "Null")
        End Function
        ''' <summary>
        ''' Drops the time of day and writes 00:00:00 when BeginDay is True or 23:59:59 otherwise,
        ''' giving inclusive bounds for a whole day. Unlike the one-argument form, any date in year
        ''' 1 returns NullValue, as do Nothing, DBNull and conversion failures.
        ''' </summary>
        Public Shared Function ToSQLDate(d As Object, BeginDay As Boolean, NullValue As String) As String
            Try
                If d Is Nothing Then Return NullValue
                If d Is System.DBNull.Value Then Return NullValue
                Dim b As Date = CDate(d)
                If b.Year = 1 Then Return NullValue
                If BeginDay Then
                    Return "'" & b.ToString("dd.MM.yyyy 00:00:00") & "'"
                Else
                    Return "'" & b.ToString("dd.MM.yyyy 23:59:59") & "'"
                End If
            Catch
                Return NullValue
            End Try
        End Function
        Public Shared Function ToStringDate(d As Object, NullText As String) As String
            Return ToStringDate(d, LongDateTime, NullText)
        End Function
        ''' <summary>
        ''' Any failure, including a conversion or format error, returns NullText instead of
        ''' throwing.
        ''' </summary>
        Public Shared Function ToStringDate(d As Object, Format As String, NullText As String) As String
            Try
                If d Is Nothing Then Return NullText
                If d Is System.DBNull.Value Then Return NullText
                Return CDate(d).ToString(Format)
            Catch
                Return NullText
            End Try
        End Function
    End Class
    Public Class Numeric
        ''' <summary>
        ''' Parses amounts typed by users. Nothing, DBNull and blank text give 0. Spaces and the
        ''' listed currency markers are stripped, and both comma and dot become the current decimal
        ''' separator before TryParse. Example: "1 234,50 Kč" becomes 1234, separator, 50, which
        ''' parses as 1234.5 in any culture. Text holding both a group and a decimal mark ends up
        ''' with two separators and yields 0.
        ''' </summary>
        Public Shared Function ToDouble(num As Object) As Double
            If num Is Nothing Then Return 0
            If num Is System.DBNull.Value Then Return 0
            If num.ToString.Trim.Length = 0 Then Return 0

            num = num.ToString.Replace(" ", "")
            num = num.ToString.Replace("EUR", "")
            num = num.ToString.Replace("PLN", "")
            num = num.ToString.Replace("CZK", "")
            num = num.ToString.Replace("USD", "")
            num = num.ToString.Replace("Kč", "")
            num = num.ToString.Replace("€", "")

            Dim Desetinka As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            num = num.ToString.Replace(",", Desetinka).Replace(".", Desetinka)

            Dim out As Double = 0
            If Double.TryParse(num, out) Then
                If Double.IsNaN(out) Or out = Double.PositiveInfinity Or out = Double.NegativeInfinity Then Return 0
                Return out
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Rounds half away from zero before formatting. Example: 1.125 with 2 digits becomes 1.13,
        ''' which the one-argument form writes as 1.1300.
        ''' </summary>
        Public Shared Function ToSQLFormat(num As Double, RoundDigits As Integer) As String
            Return ToSQLFormat(Math.Round(num, RoundDigits, MidpointRounding.AwayFromZero))
        End Function
        ''' <summary>
        ''' Whole numbers get two decimals. A value whose default text has a separator is written
        ''' with Digits decimals and right-padded with zeros to Digits+4 characters, and Digits 0
        ''' uses no decimals. Example: 1.5 with Digits 2 gives 1.50, padded to 1.5000, while 7 gives
        ''' 7.00.
        ''' </summary>
        Public Shared Function ToSQLFormat(num As Double, Digits As Integer, Neco As Integer) As String
            If Double.IsNaN(num) Or Double.IsPositiveInfinity(num) Or Double.IsNegativeInfinity(num) Or Double.IsInfinity(num) Then Return "0"
            Dim chr As String = num.ToString.Replace(" ", "")
            If chr.Contains(".") Or chr.Contains(",") Then Return If(Digits > 0, num.ToString("F" & Digits).PadRight(Digits + 4, "0"c), num.ToString("F0")).Replace(",", ".")
            Return num.ToString("#0.00").Replace(",", ".")
        End Function
        ''' <summary>
        ''' Fractional values get four decimals and whole values two, with a dot separator whatever
        ''' the culture. Example: 0.5 gives 0.5000, 1.23456 gives 1.2346 and 5 gives 5.00, while NaN
        ''' and infinities give 0.
        ''' </summary>
        Public Shared Function ToSQLFormat(num As Double) As String
            If Double.IsNaN(num) Or Double.IsPositiveInfinity(num) Or Double.IsNegativeInfinity(num) Or Double.IsInfinity(num) Then Return "0"
            Dim chr As String = num.ToString.Replace(" ", "")
            If chr.Contains(".") Or chr.Contains(",") Then Return num.ToString("#0.0000").Replace(",", ".")
            Return num.ToString("#0.00").Replace(",", ".")
        End Function
    End Class
    Public Class Strings
        ''' <summary>
        ''' Keeps positions: comment characters become spaces, line breaks stay, and literals are
        ''' untouched.
        ''' </summary>
        Friend Shared Function RemoveComments(qry As String) As String
            Return RemoveComments(qry, True)
        End Function
        Private Shared Function RemoveComments(input As String, preservePositions As Boolean, Optional removeLiterals As Boolean = False) As String
            Dim nonCommentChars As New Regex("[^\r\n]")
            ' A -- comment ends at its line break, which is consumed, while the $ form catches a
            ' comment at the very end of the input.
            Dim MultiLineComment As String = "--(.*?)\r?\n"
            Dim SingleLineComment As String = "--(.*?)$"

            Dim StringLiteral As String = "('(('')|[^'])*')"
            Dim OdsazeneLiteral As String = "\[((\]\])|[^\]])* \]"
            Dim JhednoduchaLiteral As String = "(\""((\""\"")|[^""])*\"")"

            Dim CStyleComment As String = "/\*
                                (?>
                                /\*  (?<LEVEL>)      # On opening push level
                                | 
                                \*/ (?<-LEVEL>)     # On closing pop level
                                |
                                (?! /\* | \*/ ) . # Match any char unless the opening and closing strings   
                                )+                         # /* or */ in the lookahead string
                                (?(LEVEL)(?!))             # If level exists then fail
                                \*/"

            Dim UplnyRegMatch As String = CStyleComment & "|" & MultiLineComment & "|" & SingleLineComment & "|" & StringLiteral & "|" & OdsazeneLiteral & "|" & JhednoduchaLiteral
            Dim Vysledek As String = Regex.Replace(input, UplnyRegMatch, Function(m)
                                                                             ' With preservePositions, every comment character
                                                                             ' except CR and LF becomes a space, so offsets and
                                                                             ' line numbers stay valid. Example: "SELECT 1 -- x"
                                                                             ' plus a newline keeps "SELECT 1 ", four spaces and
                                                                             ' the newline. Without it, block comments vanish and
                                                                             ' -- comments leave only their line break.
                                                                             If m.Value.StartsWith("/*") And preservePositions = True Then
                                                                                 Return nonCommentChars.Replace(m.Value, " ")
                                                                             ElseIf m.Value.StartsWith("/*") And preservePositions = False Then
                                                                                 Return ""
                                                                             ElseIf m.Value.StartsWith("--") And preservePositions = True Then
                                                                                 Return nonCommentChars.Replace(m.Value, " ")
                                                                             ElseIf m.Value.StartsWith("--") And preservePositions = False Then
                                                                                 Return nonCommentChars.Replace(m.Value, "")
                                                                             ElseIf m.Value.StartsWith("[") Or m.Value.StartsWith("""") Then
                                                                                 Return m.Value
                                                                             Else
                                                                                 ' Quoted strings are kept unless removeLiterals is
                                                                                 ' set. In that case their contents are blanked to
                                                                                 ' spaces inside the quotes (e.g. 'ab' becomes '  '),
                                                                                 ' or collapsed to '' when positions need not be
                                                                                 ' kept.
                                                                                 If removeLiterals = False Then
                                                                                     Return m.Value
                                                                                 ElseIf removeLiterals = True And preservePositions = True Then
                                                                                     Dim v As String = nonCommentChars.Replace(m.Value, " ")
                                                                                     Return "'" & v.Substring(1, v.Length - 2) & "'"
                                                                                 Else
                                                                                     Return "''"
                                                                                 End If
                                                                             End If
                                                                         End Function, RegexOptions.Singleline Or RegexOptions.IgnorePatternWhitespace)
            Return Vysledek
        End Function

        Public Shared Function CorrectSQLString(s As String) As String
            Return CorrectSQLString(s, 0)
        End Function
        Public Shared Function CorrectSQLString(s As String, MaxLen As Integer) As String
            Return CorrectSQLString(s, MaxLen, False)
        End Function
        ''' <summary>
        ''' Null gives an empty string. Quotes are doubled and square brackets removed, and a MaxLen
        ''' of 0 or less means no limit. Truncation happens after escaping, and a split doubled
        ''' quote is repaired. Example: O'Brien becomes O''Brien; with MaxLen 2 the cut gives O',
        ''' and the lone quote is dropped, leaving O.
        ''' </summary>
        Public Shared Function CorrectSQLString(s As String, MaxLen As Integer, ExtractUnsupportedChars As Boolean) As String
            If s Is Nothing Then Return ""
            If s.Length = 0 Then Return s
            If ExtractUnsupportedChars Then s = s.Replace(" ", "").Replace(".", "").Replace(",", "").Replace("-", "").Replace("_", "").Replace("/", "")
            Dim escaped As String = s.Replace("'", "''").Replace("[", "").Replace("]", "")
            If escaped.Length > MaxLen And MaxLen > 0 Then escaped = TrimUnpairedQuote(escaped.Left(MaxLen))
            Return escaped
        End Function

        ''' <summary>
        ''' Works like CorrectSQLString but only doubles quotes and keeps brackets.
        ''' </summary>
        Public Shared Function CorrectSQLStringRaw(s As String, MaxLen As Integer) As String
            If s Is Nothing Then Return ""
            If s.Length = 0 Then Return s
            Dim escaped As String = s.Replace("'", "''")
            If escaped.Length > MaxLen And MaxLen > 0 Then escaped = TrimUnpairedQuote(escaped.Left(MaxLen))
            Return escaped
        End Function
        ''' <summary>
        ''' Counts trailing quotes; an odd count means the last one is half of a split pair, so it
        ''' is dropped. Example: ab''' has three trailing quotes, so ab'' is returned.
        ''' </summary>
        Private Shared Function TrimUnpairedQuote(t As String) As String
            Dim n As Integer = t.Length - t.TrimEnd("'"c).Length
            If n Mod 2 = 1 Then Return t.Substring(0, t.Length - 1)
            Return t
        End Function
        ''' <summary>
        ''' Undoes the raw escape: pairs of quotes collapse to one, then the text is cut to MaxLen
        ''' with no quote check.
        ''' </summary>
        Public Shared Function CorrectSQLStringRawReverse(s As String, MaxLen As Integer) As String
            If s Is Nothing Then Return ""
            If s.Length = 0 Then Return s
            Dim unescaped As String = s.Replace("''", "'")
            If unescaped.Length > MaxLen And MaxLen > 0 Then unescaped = unescaped.Left(MaxLen)
            Return unescaped
        End Function
    End Class
    Public Class Types
        ''' <summary>
        ''' String maps to VarChar and Double to Decimal. Any unlisted type, including Nothing,
        ''' falls through to NVarChar.
        ''' </summary>
        Public Shared Function TypeToSQLType(t As Type) As SqlDbType
            If t Is GetType(String) Then
                Return SqlDbType.VarChar
            ElseIf t Is GetType(Integer) Then
                Return SqlDbType.Int
            ElseIf t Is GetType(Long) Then
                Return SqlDbType.BigInt
            ElseIf t Is GetType(Double) Then
                Return SqlDbType.Decimal
            ElseIf t Is GetType(Date) Then
                Return SqlDbType.DateTime
            Else
                Return SqlDbType.NVarChar
            End If
        End Function
    End Class
End Namespace
