Imports System.Drawing
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Runtime.CompilerServices
Imports Ixleza.ElvaLia.Documents

Public Module TypeExtensions

#Region "List"

    ''' <summary>
    ''' Splits the list into consecutive chunks of ItemsPerList items, keeping order, with a shorter
    ''' final chunk for the leftover. cnt counts the items still to come, so the last item always
    ''' closes the current chunk. Example with five items and ItemsPerList 2: items 1 and 2 fill the
    ''' first chunk, 3 and 4 the second, and item 5 arrives with cnt 0 and forms [5] alone, giving
    ''' three chunks. An empty list gives an empty result, and ItemsPerList 1 gives one chunk per
    ''' item.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function NxDivide(Of T)(Value As List(Of T), ItemsPerList As Integer) As List(Of List(Of T))
        Dim ret As New List(Of List(Of T))
        Dim cnt As Integer = Value.Count
        Dim tmpSegmentList As New List(Of T)
        For Each Item As T In Value
            cnt -= 1
            ' Plain add while the chunk has room for more than one further item and this is not
            ' the last item.
            If tmpSegmentList.Count < (ItemsPerList - 1) And cnt > 0 Then
                tmpSegmentList.Add(Item)
            Else
                ' The item that fills the chunk, or the very last item, is added, and the chunk is
                ' stored and replaced by a fresh one.
                If tmpSegmentList.Count = ItemsPerList - 1 Or cnt = 0 Then
                    tmpSegmentList.Add(Item)
                    ret.Add(tmpSegmentList)
                    tmpSegmentList = New List(Of T)
                End If
            End If
        Next
        Return ret
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function NxToString(Value As IList(Of Integer)) As String
        Return NxToString(Value, ","c)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function NxToString(Value As IList(Of Integer), Separator As Char) As String
        Dim ret As String = ""
        For Each it As Integer In Value
            If ret.Length = 0 Then
                ret &= it
            Else
                ret &= Separator & it
            End If
        Next
        Return ret
    End Function

#End Region

#Region "String -> Object"

    <Runtime.CompilerServices.Extension>
    Public Function ToCodePair(value As String) As String
        Return value.Replace(".", "").Replace(" ", "").Replace(",", "").Replace("-", "").Replace("_", "").Replace("/", "").Replace("'", "")
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function Reverse(value As String) As String
        Dim characters As Char() = value.ToCharArray()
        Array.Reverse(characters)
        Return New String(characters)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function IsNumeric(Value As String) As Boolean
        If Value Is Nothing Then Return False
        If Value Is DBNull.Value Then Return False

        Dim ret As Object = 0
        Dim numberText As String = Value.Replace(" ", "").Replace(".", "").Replace(",", "")
        If Integer.TryParse(numberText, Globalization.NumberStyles.HexNumber, Nothing, ret) Then Return True
        If Long.TryParse(numberText, ret) Then Return True
        If Integer.TryParse(numberText, ret) Then Return True
        If Decimal.TryParse(numberText, ret) Then Return True
        If Double.TryParse(numberText, ret) Then Return True
        Return False
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function NxSplit(Value As String, Separator As String) As String()
        If Value Is Nothing Then Return {""}
        If Value Is DBNull.Value Then Return {""}
        Return Value.Split({Separator}, StringSplitOptions.None)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function NxSplit(Value As String, Separator As String, Options As StringSplitOptions) As String()
        If Value Is Nothing Then Return {""}
        If Value Is DBNull.Value Then Return {""}
        Return Value.Split({Separator}, Options)
    End Function


    <Runtime.CompilerServices.Extension>
    Public Function ToStringNotNullable(Value As String) As String
        If Value Is Nothing Then Return ""
        If Value Is DBNull.Value Then Return ""
        Return Value
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function Left(Value As String, Len As Integer) As String

        If Value.Length = 0 Then Return ""
        If Value.Length >= Len Then Return Value.Substring(0, Len)
        Return Value
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function Right(Value As String, Len As Integer) As String

        If Value.Length = 0 Then Return ""
        If Value.Length >= Len Then Return Value.Substring(Value.Length - Len, Len)
        Return Value
    End Function

#Region "Numbers and Data Types"

    <MethodImpl(MethodImplOptions.AggressiveInlining), System.Runtime.CompilerServices.Extension>
    Public Function ToBoolean(ByVal value As String) As Boolean

        If value Is Nothing Then Return False
        If value Is DBNull.Value Then Return False

        If value = "True" Then Return True
        If value = "False" Then Return False
        Dim Segment As Integer = 0
        If Integer.TryParse(value, Segment) Then Return Segment = 1
        Return False
    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining), System.Runtime.CompilerServices.Extension>
    Public Function ToInt32(ByVal value As String) As Integer

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0

        Dim numd As Double = 0
        If Double.TryParse(value, numd) Then
            Dim Segment As Integer = 0
            If Integer.TryParse(value, Segment) Then
                Return Segment
            Else
                Return Math.Round(numd, 0)
            End If
        Else
            Return 0
        End If

    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function ToInt32(ByVal value As String, DefaultValue As Integer) As Integer

        If value Is Nothing Then Return DefaultValue
        If value Is DBNull.Value Then Return DefaultValue

        Dim numd As Double = 0
        If Double.TryParse(value, numd) Then
            Dim Segment As Integer = 0
            If Integer.TryParse(value, Segment) Then
                Return Segment
            Else
                Return Math.Round(numd, 0)
            End If
        Else
            Return DefaultValue
        End If

    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining), System.Runtime.CompilerServices.Extension>
    Public Function ToInt32WithTruncating(ByVal value As String) As Integer

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0

        Dim numd As Double = 0
        If Double.TryParse(value, numd) Then
            Dim Segment As Integer = 0
            If Integer.TryParse(value, Segment) Then
                Return Segment
            Else
                Return CInt(Math.Truncate(numd))
            End If
        Else
            Return 0
        End If

    End Function

    <MethodImpl(MethodImplOptions.AggressiveInlining), System.Runtime.CompilerServices.Extension>
    Public Function ToInt32WithoutRounding(ByVal value As String) As Integer

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0

        Dim NumInt As Integer = 0
        If Integer.TryParse(value, NumInt) Then
            Return NumInt
        Else
            Return 0
        End If

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToInt64WithRounding(ByVal value As String) As Int64

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0

        Dim numd As Double = 0

        If Double.TryParse(value, numd) Then
            Dim Segment As Long = 0
            If Long.TryParse(value, Segment) Then
                Return Segment
            Else
                Return Math.Round(numd, 0)
            End If
        Else
            Return 0
        End If

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToInt64WithTruncating(ByVal value As String) As Int64

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0

        Dim numd As Double = 0
        If Double.TryParse(value, numd) Then
            Dim Segment As Long = 0
            If Long.TryParse(value, Segment) Then
                Return Segment
            Else
                Return CLng(Math.Truncate(numd))
            End If
        Else
            Return 0
        End If

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToInt64WithoutRounding(ByVal value As String) As Int64

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0

        Dim NumInt As Int64 = 0
        If Int64.TryParse(value, NumInt) Then
            Return NumInt
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Prepares price-like text for Double.TryParse. It removes spaces and the listed currency
    ''' codes and symbols, then turns every comma and dot into the current culture's decimal
    ''' separator. Example: "12,50 EUR" becomes "12.50" under a dot-decimal culture and "12,50"
    ''' under a comma-decimal one, so both spellings parse to 12.5.
    ''' </summary>
    Private Function FixDoubleString(num As String) As String
        Try
            num = num.Replace(" ", "")
            num = num.Replace("EUR", "")
            num = num.Replace("PLN", "")
            num = num.Replace("CZK", "")
            num = num.Replace("USD", "")
            num = num.Replace("Kč", "")
            num = num.Replace("€", "")
            Dim Delim As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            num = num.Replace(",", Delim).Replace(".", Delim)
            Return num
        Catch ex As Exception
            Return num
        End Try
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToDouble(ByVal value As String) As Double

        If value Is Nothing Then Return 0
        If value Is DBNull.Value Then Return 0
        If If(value, "").Trim.Length = 0 Then Return 0

        Dim parsed As Double = 0
        value = FixDoubleString(value)

        If Double.TryParse(value, parsed) Then
            ' Text such as the culture's NaN or infinity symbol parses successfully, so this check
            ' keeps non-finite values out of the result.
            If Double.IsNaN(parsed) Or parsed = Double.PositiveInfinity Or parsed = Double.NegativeInfinity Then Return 0
            Return parsed
        Else
            Return 0
        End If

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToDouble(ByVal value As String, DefaultValue As Double) As Double

        If value Is Nothing Then Return DefaultValue
        If value Is DBNull.Value Then Return DefaultValue
        If If(value, "").Trim.Length = 0 Then Return DefaultValue

        Dim parsed As Double = 0
        value = FixDoubleString(value)
        If Double.TryParse(value, parsed) Then
            If Double.IsNaN(parsed) Or parsed = Double.PositiveInfinity Or parsed = Double.NegativeInfinity Then Return 0
            Return parsed
        Else
            Return DefaultValue
        End If

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ExtractPhoneNumber(SourceString As String) As String
        Try
            SourceString = SourceString.Trim()
            If SourceString.Length > 0 Then
                Dim cnt As Integer = 0
                Dim SearchString As String = ""
                For cnt = 0 To SourceString.Length - 1
                    If SourceString.Chars(cnt).ToString() = "+" Or Integer.TryParse(SourceString.Chars(cnt).ToString(), 0) Then
                        SearchString &= SourceString.Chars(cnt).ToString()
                    End If
                Next
                Return SearchString
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ""
        End Try
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ExtractNumbers(SourceString As String, Optional CharToAscii As Boolean = False) As String
        Try
            Dim ret As String = ""
            If SourceString.Trim = "" Then Return ""
            Dim Position As Integer
            For Position = 0 To SourceString.Length - 1
                Dim parsed As Double = 0
                If Double.TryParse(SourceString.Substring(Position, 1), parsed) Or SourceString.Substring(Position, 1) = "." Or SourceString.Substring(Position, 1) = "," Then
                    ret &= SourceString.Substring(Position, 1)
                Else
                    Try
                        If CharToAscii Then
                            Dim asciiEncoding As Encoding = Encoding.ASCII
                            Dim asciiBytes() As Byte = asciiEncoding.GetBytes(SourceString.Substring(Position, 1))
                            ' asciiBytes(0) is a Byte, so the concatenation appends its decimal
                            ' value, not the character itself.
                            ret &= asciiBytes(0)
                        End If
                    Catch
                    End Try
                End If
            Next
            Return ret
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region "Formatting"

    <Runtime.CompilerServices.Extension>
    Public Function NxNormalize(Value As String) As String
        If Value.Trim.Length > 0 Then
            Return NxNormalize(Value, False, 0)
        Else
            Return ""
        End If
    End Function


    <Runtime.CompilerServices.Extension>
    Public Function NxNormalize(Value As String, LeaveSpace As Boolean) As String
        If Value.Trim.Length > 0 Then
            Return NxNormalize(Value, LeaveSpace, 0)
        Else
            Return ""
        End If
    End Function


    <Runtime.CompilerServices.Extension>
    Public Function NxNormalize(Value As String, LeaveSpace As Boolean, MaxLen As Integer) As String
        If Value.Trim.Length > 0 Then
            If LeaveSpace = False Then
                Value = Value.Replace(" ", "")
            End If
            Dim ret = System.Text.RegularExpressions.Regex.Replace(Value.Normalize(NormalizationForm.FormD), "[^A-Za-z 0-9]*", String.Empty).Trim
            If MaxLen > 0 Then
                Return Left(ret, MaxLen)
            Else
                Return ret
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Cyrillic letters written in Latin letters, then normalized like NxNormalize, so Cyrillic
    ''' text can be searched with Latin keys: "Москва" gives "Moskva".
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function CyrilicToLatin(Value As String) As String
        ' Latin holds one entry per character of Cyrillic at the same index, 38 each, so a new
        ' letter has to be added to both at the same position. The soft sign maps to an empty
        ' entry.
        Const Cyrillic As String = "абвгдеёжзийклмнопрстуфхцчшщъыьэюяіїєґў"
        Dim Latin() As String = {"a", "b", "v", "g", "d", "e", "e", "zh", "z", "i", "y", "k", "l", "m", "n", "o", "p", "r", "s", "t", "u", "f", "h", "ts", "ch", "sh", "sht", "a", "y", "", "e", "yu", "ya", "i", "yi", "ye", "g", "u"}
        Dim sb As New StringBuilder
        For Each c As Char In If(Value, "")
            ' Lower-casing first lets one table serve both cases. Characters not in the table,
            ' such as Latin letters and digits, pass through unchanged.
            Dim i = Cyrillic.IndexOf(Char.ToLowerInvariant(c))
            If i < 0 Then
                sb.Append(c)
            ElseIf Char.IsUpper(c) AndAlso Latin(i).Length > 0 Then
                sb.Append(Char.ToUpperInvariant(Latin(i)(0))).Append(Latin(i).Substring(1))
            Else
                sb.Append(Latin(i))
            End If
        Next
        ' Spaces are dropped at this step, so "Нижний Новгород" gives "NizhniyNovgorod". Nothing
        ' is read as empty text and yields "".
        Return sb.ToString.NxNormalize
    End Function

    ''' <summary>
    ''' Prevede ciselnou hodnotu na jeji ceske vyjadreni
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function NumberToWord(ByVal Number As String) As String
        Return NumberToWord(Number, " ")
    End Function


    ''' <summary>
    ''' Prevede ciselnou hodnotu na jeji ceske vyjadreni
    ''' </summary>
    Public Function NumberToWord(ByVal Number As String, Desetiny_Separator As String) As String

        If Number.Contains(".") Then Number = Number.Replace(".", ",")

        Dim Vysledek As String
        Dim Celociselna_Cast As Long = 0
        Dim Desetinna_Cast As String = "0"
        Dim Desetinna_Cast_Cislo As Integer = 0
        If Number.Contains(",") Then
            Dim CastiCisla() As String
            CastiCisla = Number.Split(","c)
            ' Only the first two comma-separated parts are read, and the integer part is converted
            ' implicitly from text.
            Celociselna_Cast = CastiCisla(0)
            Desetinna_Cast = CastiCisla(1).PadRight(2, "0"c).Substring(0, 2)
            Desetinna_Cast_Cislo = CastiCisla(1).PadRight(2, "0"c).Substring(0, 2)
        Else
            Celociselna_Cast = Number
        End If

        Vysledek = ""

        ' Each block peels off one magnitude: its helper spells the quotient, and the remainder
        ' carries on. Example 1234: GetTisice(1) gives "Jeden Tisíc", the remaining 234 gives
        ' GetSta(2) "Dvě Sta", 34 gives GetDesitky(3) "Třicet", and 4 gives "Čtyři".
        If Celociselna_Cast >= 1000000000000 Then
            Vysledek = Vysledek & " " & GetBiliony(Celociselna_Cast \ 1000000000000)
            Celociselna_Cast = Celociselna_Cast - (Celociselna_Cast \ 1000000000000) * 1000000000000
        End If

        If Celociselna_Cast >= 1000000000 Then
            Vysledek = Vysledek & " " & GetMiliardy(Celociselna_Cast \ 1000000000)
            Celociselna_Cast = Celociselna_Cast - (Celociselna_Cast \ 1000000000) * 1000000000
        End If

        If Celociselna_Cast >= 1000000 Then
            Vysledek = Vysledek & " " & GetMiliony(Celociselna_Cast \ 1000000)
            Celociselna_Cast = Celociselna_Cast - (Celociselna_Cast \ 1000000) * 1000000
        End If

        If Celociselna_Cast >= 1000 Then
            Vysledek = Vysledek & " " & GetTisice(Celociselna_Cast \ 1000)
            Celociselna_Cast = Celociselna_Cast - (Celociselna_Cast \ 1000) * 1000
        End If

        If Celociselna_Cast >= 100 Then
            Vysledek = Vysledek & " " & GetSta(Celociselna_Cast \ 100)
            Celociselna_Cast = Celociselna_Cast - (Celociselna_Cast \ 100) * 100
        End If

        ' Values from 20 up are split into tens and units. Values from 1 to 19 go whole to
        ' GetJednotky, which has its own words for the teens.
        If Celociselna_Cast >= 20 Then
            Vysledek = Vysledek & " " & GetDesitky(Celociselna_Cast \ 10)
            Celociselna_Cast = Celociselna_Cast - (Celociselna_Cast \ 10) * 10
        End If

        If Celociselna_Cast > 0 Then
            Vysledek = Vysledek & " " & GetJednotky(Celociselna_Cast)
            Celociselna_Cast = 0
        End If
        ' Every block prepends a space, so doubled spaces are collapsed and the leading space is
        ' trimmed.
        NumberToWord = Vysledek.Replace("  ", " ").Trim
        If Desetinna_Cast_Cislo > 0 Then
            NumberToWord = NumberToWord & Desetiny_Separator & Desetinna_Cast & "/" & "100"
        End If

    End Function

    ''' <summary>
    ''' Spells a count of the 10^12 place. Counts 1 to 9 get a fixed phrase with the matching plural
    ''' form. Counts of 10 or more are spelled by a recursive NumberToWord call and followed by the
    ''' form used for five and more, so 25 gives "Dvacet Pět Biliónů".
    ''' </summary>
    Private Function GetBiliony(ByVal Pocet As Long) As String

        GetBiliony = ""

        If Pocet >= 10 Then
            GetBiliony = GetBiliony & NumberToWord(Pocet) & " "
        End If

        Select Case Pocet
            Case 1 : GetBiliony = GetBiliony & "Jeden Bilión"
            Case 2 : GetBiliony = GetBiliony & "Dva Bilióny"
            Case 3 : GetBiliony = GetBiliony & "Tři Bilióny"
            Case 4 : GetBiliony = GetBiliony & "Čtyři Bilióny"
            Case 5 : GetBiliony = GetBiliony & "Pět Biliónů"
            Case 6 : GetBiliony = GetBiliony & "Šest Biliónů"
            Case 7 : GetBiliony = GetBiliony & "Sedm Biliónů"
            Case 8 : GetBiliony = GetBiliony & "Osm Biliónů"
            Case 9 : GetBiliony = GetBiliony & "Devět Biliónů"
            Case Else : GetBiliony = GetBiliony & "Biliónů"
        End Select

    End Function

    ''' <summary>
    ''' Same scheme for the 10^9 place: 1 to 9 get fixed phrases, and 10 or more are spelled
    ''' recursively and followed by "Miliard".
    ''' </summary>
    Private Function GetMiliardy(ByVal Pocet As Long) As String

        GetMiliardy = ""

        If Pocet >= 10 Then
            GetMiliardy = GetMiliardy & NumberToWord(Pocet) & " "
        End If

        Select Case Pocet
            Case 1 : GetMiliardy = GetMiliardy & "Jedna Miliarda"
            Case 2 : GetMiliardy = GetMiliardy & "Dvě Miliardy"
            Case 3 : GetMiliardy = GetMiliardy & "Tři Miliardy"
            Case 4 : GetMiliardy = GetMiliardy & "Čtyři Miliardy"
            Case 5 : GetMiliardy = GetMiliardy & "Pět Miliard"
            Case 6 : GetMiliardy = GetMiliardy & "Šest Miliard"
            Case 7 : GetMiliardy = GetMiliardy & "Sedm Miliard"
            Case 8 : GetMiliardy = GetMiliardy & "Osm Miliard"
            Case 9 : GetMiliardy = GetMiliardy & "Devět Miliard"
            Case Else : GetMiliardy = GetMiliardy & "Miliard"
        End Select

    End Function

    ''' <summary>
    ''' Same scheme for the 10^6 place, with 10 or more followed by "Miliónů".
    ''' </summary>
    Private Function GetMiliony(ByVal Pocet As Long) As String

        GetMiliony = ""

        If Pocet >= 10 Then
            GetMiliony = GetMiliony & NumberToWord(Pocet) & " "
        End If

        Select Case Pocet
            Case 1 : GetMiliony = GetMiliony & "Jeden Milión"
            Case 2 : GetMiliony = GetMiliony & "Dva Milióny"
            Case 3 : GetMiliony = GetMiliony & "Tři Milióny"
            Case 4 : GetMiliony = GetMiliony & "Čtyři Milióny"
            Case 5 : GetMiliony = GetMiliony & "Pět Miliónů"
            Case 6 : GetMiliony = GetMiliony & "Šest Miliónů"
            Case 7 : GetMiliony = GetMiliony & "Sedm Miliónů"
            Case 8 : GetMiliony = GetMiliony & "Osm Miliónů"
            Case 9 : GetMiliony = GetMiliony & "Devět Miliónů"
            Case Else : GetMiliony = GetMiliony & "Miliónů"
        End Select

    End Function

    ''' <summary>
    ''' Same scheme for thousands. The count is below 1000 here because larger parts were removed
    ''' first, so the recursion never reaches GetTisice again: 15 gives "Patnáct Tisíc".
    ''' </summary>
    Private Function GetTisice(ByVal Pocet As Long) As String

        GetTisice = ""

        If Pocet >= 10 Then
            GetTisice = GetTisice & NumberToWord(Pocet) & " "
        End If

        Select Case Pocet
            Case 1 : GetTisice = GetTisice & "Jeden Tisíc"
            Case 2 : GetTisice = GetTisice & "Dva Tisíce"
            Case 3 : GetTisice = GetTisice & "Tři Tisíce"
            Case 4 : GetTisice = GetTisice & "Čtyři Tisíce"
            Case 5 : GetTisice = GetTisice & "Pět Tisíc"
            Case 6 : GetTisice = GetTisice & "Šest Tisíc"
            Case 7 : GetTisice = GetTisice & "Sedm Tisíc"
            Case 8 : GetTisice = GetTisice & "Osm Tisíc"
            Case 9 : GetTisice = GetTisice & "Devět Tisíc"
            Case Else : GetTisice = GetTisice & "Tisíc"
        End Select

    End Function

    ''' <summary>
    ''' Hundreds word for the digits 1 to 9. NumberToWord calls it only after thousands are removed,
    ''' so its argument is a single digit.
    ''' </summary>
    Private Function GetSta(ByVal Pocet As Long) As String

        Select Case Pocet
            Case 1 : GetSta = "Jedno Sto"
            Case 2 : GetSta = "Dvě Sta"
            Case 3 : GetSta = "Tři Sta"
            Case 4 : GetSta = "Čtyři Sta"
            Case 5 : GetSta = "Pět Set"
            Case 6 : GetSta = "Šest Set"
            Case 7 : GetSta = "Sedm Set"
            Case 8 : GetSta = "Osm Set"
            Case 9 : GetSta = "Devět Set"
            Case Else : GetSta = ""
        End Select

    End Function

    ''' <summary>
    ''' Tens word for a tens digit. NumberToWord calls it only for 20 and above, so the entry for 1
    ''' is not reached from there.
    ''' </summary>
    Private Function GetDesitky(ByVal Pocet As Long) As String

        Select Case Pocet
            Case 1 : GetDesitky = "Deset"
            Case 2 : GetDesitky = "Dvacet"
            Case 3 : GetDesitky = "Třicet"
            Case 4 : GetDesitky = "Čtyřicet"
            Case 5 : GetDesitky = "Padesát"
            Case 6 : GetDesitky = "Šedesát"
            Case 7 : GetDesitky = "Sedmdesát"
            Case 8 : GetDesitky = "Osmdesát"
            Case 9 : GetDesitky = "Devadesát"
            Case Else : GetDesitky = ""
        End Select

    End Function

    ''' <summary>
    ''' Words for 1 to 19. NumberToWord calls it only with values in that range, after tens and
    ''' larger parts are removed.
    ''' </summary>
    Private Function GetJednotky(ByVal Pocet As Long) As String

        Select Case Pocet
            Case 1 : GetJednotky = "Jedna"
            Case 2 : GetJednotky = "Dva"
            Case 3 : GetJednotky = "Tři"
            Case 4 : GetJednotky = "Čtyři"
            Case 5 : GetJednotky = "Pět"
            Case 6 : GetJednotky = "Šest"
            Case 7 : GetJednotky = "Sedm"
            Case 8 : GetJednotky = "Osm"
            Case 9 : GetJednotky = "Devět"
            Case 10 : GetJednotky = "Deset"
            Case 11 : GetJednotky = "Jedenáct"
            Case 12 : GetJednotky = "Dvanáct"
            Case 13 : GetJednotky = "Třináct"
            Case 14 : GetJednotky = "Čtrnáct"
            Case 15 : GetJednotky = "Patnáct"
            Case 16 : GetJednotky = "Šestnáct"
            Case 17 : GetJednotky = "Sedmnáct"
            Case 18 : GetJednotky = "Osmnáct"
            Case 19 : GetJednotky = "Devatenáct"
            Case Else : GetJednotky = ""
        End Select

    End Function

    ''' <returns>Vráací èíslíèko, jako doplòkový znak kontrolní èíslice.</returns> 
    <Runtime.CompilerServices.Extension>
    Public Function GetControlChar(ByVal InputString As String, ByVal Type As ControlCharType) As String
        GetControlChar = ""
        Select Case Type
            Case ControlCharType.Modulo36
                Dim Position As Integer, Modula As Integer
                Dim Sum As Integer
                Dim RetValue As String
                Modula = 36
                Sum = Modula
                For Position = 1 To InputString.Length
                    Sum = Sum + ToInt32(InputString.Substring(Position - 1, 1))
                    If Sum > Modula Then Sum = Sum - Modula
                    Sum = Sum * 2
                    If Sum > Modula Then Sum = Sum - Modula - 1
                Next
                Sum = Modula + 1 - Sum
                If Sum = Modula Then Sum = 0
                ' RetValue holds a number from 0 to 35 as text, so a Replace matches only when its
                ' pattern is the whole value, and at most one fires. "10" through "35" become A
                ' through Z, and 0 to 9 stay digits.
                RetValue = Sum
                RetValue = RetValue.Replace("10", "A")
                RetValue = RetValue.Replace("11", "B")
                RetValue = RetValue.Replace("12", "C")
                RetValue = RetValue.Replace("13", "D")
                RetValue = RetValue.Replace("14", "E")
                RetValue = RetValue.Replace("15", "F")
                RetValue = RetValue.Replace("16", "G")
                RetValue = RetValue.Replace("17", "H")
                RetValue = RetValue.Replace("18", "I")
                RetValue = RetValue.Replace("19", "J")
                RetValue = RetValue.Replace("20", "K")
                RetValue = RetValue.Replace("21", "L")
                RetValue = RetValue.Replace("22", "M")
                RetValue = RetValue.Replace("23", "N")
                RetValue = RetValue.Replace("24", "O")
                RetValue = RetValue.Replace("25", "P")
                RetValue = RetValue.Replace("26", "Q")
                RetValue = RetValue.Replace("27", "R")
                RetValue = RetValue.Replace("28", "S")
                RetValue = RetValue.Replace("29", "T")
                RetValue = RetValue.Replace("30", "U")
                RetValue = RetValue.Replace("31", "V")
                RetValue = RetValue.Replace("32", "W")
                RetValue = RetValue.Replace("33", "X")
                RetValue = RetValue.Replace("34", "Y")
                RetValue = RetValue.Replace("35", "Z")
                GetControlChar = RetValue
        End Select
    End Function
    ''' <summary>
    ''' Typ kontrolní èíslice
    ''' </summary>
    Public Enum ControlCharType
        '''<summary>
        ''' Modulo36
        ''' </summary>
        Modulo36 = 1
    End Enum

    <System.Runtime.CompilerServices.Extension>
    Function RemoveHTML(ByVal text As String) As String
        Return Regex.Replace(text, "<.*?>", String.Empty)
    End Function

    ' Adds spaces around the given character, except at the beginning or end of the string.
    <System.Runtime.CompilerServices.Extension>
    Public Function AddSpacesAroundCharacter(ByVal value As String, ByVal ch As Char) As String
        Dim str As String = ""
        For i As Integer = 0 To value.Length - 1
            If value.Chars(i) = ch Then
                If (i > 0) AndAlso (value.Chars(i - 1) <> " ") Then str &= " "
                str &= value.Chars(i)
                If (i < (value.Length - 1)) AndAlso (value.Chars(i + 1) <> " ") Then str &= " "
            Else
                str &= value.Chars(i)
            End If
        Next
        Return str
    End Function

    ' Deserializes an XML string into an object.
    <System.Runtime.CompilerServices.Extension>
    Public Function DeserializeXml(Of T)(ByVal value As String) As T
        ' A new XmlSerializer for T is built on every call. The XML root has to match T's
        ' serialization mapping, and malformed or mismatched input makes Deserialize throw
        ' InvalidOperationException.
        Using tr As New StringReader(value)
            Dim ser As New XmlSerializer(GetType(T))
            Return CType(ser.Deserialize(tr), T)
        End Using
    End Function

    ' Handles small, medium and large kB values.
    <System.Runtime.CompilerServices.Extension>
    Public Function FormatBytes(ByVal value As Long) As String
        ' Rounds the byte count to whole kilobytes first. So 2048 gives "2.00 KB", while 5,000,000
        ' bytes round to 4883 KB, pass the 1000 threshold and show as 4.77 MB. The number format
        ' follows the current culture, so the decimal mark may be a comma.
        Dim longValue = CLng(Math.Round(value / 1024))

        If longValue <= 1000 Then Return longValue.ToString("#0.00") & " KB"
        If (longValue > 1000) And (longValue <= 1000000) Then Return (longValue / 1024).ToString("#0.00") & " MB"
        If longValue > 1000000 Then Return (longValue / 1024 / 1024).ToString("#0.00") & " GB"
        Return value.ToString()
    End Function

    ' Formats a Double value for SQL by stripping out thousands separators.
    <System.Runtime.CompilerServices.Extension>
    Public Function SQLDouble(ByVal value As Double) As String
        ' Produces a dot as the decimal mark whatever the current culture: under a comma-decimal
        ' culture 12.5 prints as "12,5" and is returned as "12.5". NaN and infinities become "0".
        If Double.IsNaN(value) Or Double.IsPositiveInfinity(value) Or Double.IsNegativeInfinity(value) Or Double.IsInfinity(value) Then Return "0"
        Dim valueRet = value.ToString.Replace(" ", "")
        If (valueRet.Contains(".")) Or (valueRet.Contains(",")) Then Return valueRet.Replace(",", ".")

        Return valueRet.Replace(",", ".")
    End Function

    ' Formats a Double value for SQL by stripping out thousands separators.
    <System.Runtime.CompilerServices.Extension>
    Public Function SQLDouble(ByVal value As Double?) As String
        ' Nullable overload with the same output. A Nothing argument makes value.Value throw
        ' InvalidOperationException before any formatting.
        If Double.IsNaN(value.Value) Or Double.IsPositiveInfinity(value.Value) Or Double.IsNegativeInfinity(value.Value) Or Double.IsInfinity(value.Value) Then Return "0"
        Dim valueRet = value.ToString.Replace(" ", "")
        If (valueRet.Contains(".")) Or (valueRet.Contains(",")) Then Return valueRet.Replace(",", ".")

        Return valueRet.Replace(",", ".")
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function LimitedAmount(ByVal value As Double, ByVal limit As Double) As String
        If limit = 0 Then Return ""
        If limit >= value Then Return value.ToString
        Return "> " & limit
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Result record of Round and NxRound, holding the input, the rounded value and their
    ''' difference, plus the Style and Mode used. The difference is rounded minus original, so 1.23
    ''' rounded to 1.25 carries 0.02.
    ''' </summary>
    Public Class RoundedNumber
        ''' <summary>
        ''' Puvodni cislo (vstupni hodnota)
        ''' </summary>
        Public Property Cislo_Puvodni As Decimal = 0
        ''' <summary>
        ''' Vysledne cislo - zaokrouhlene na nejblizsi hodnotu (vysledek)
        ''' </summary>
        Public Property Cislo_Zaokrouhlene As Decimal = 0
        ''' <summary>
        ''' Rozdil puvodniho cisla a vysledne zaokrouhlene hodnoty (vysledek)
        ''' </summary>
        Public Property Cislo_Rozdil As Decimal = 0
        ''' <summary>
        ''' Styl zaokrouhleni (vstupni parametr)
        ''' </summary> 
        Public Property Style As RoundStyle = RoundStyle._NA
        ''' <summary>
        ''' Typ zaokrouhleni - podle matematickych pravidel, vzdy nahoru, vzdy dolu
        ''' </summary>
        Public Property Mode As RoundType = RoundType.Math
    End Class

    ''' <summary>
    ''' Rounds value to the grid chosen by Style, in the direction chosen by Mode. Style sets
    ''' Dec_Zaokr (decimal places, negative for tens, hundreds and thousands), subDec_Zaokr (5 for
    ''' the 0.05 grid) and RazitkoZaokr (one grid step). Math rounds half away from zero, Down moves
    ''' toward zero and Up moves away from zero, each onto the grid. Unknown styles and
    ''' Nezaokrouhlovat both use four decimal places.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function Round(ByVal value As Double, ByVal Style As RoundStyle, ByVal Mode As RoundType) As RoundedNumber
        Dim RetValue As New RoundedNumber : RetValue.Style = Style : RetValue.Mode = Mode

        Dim Dec_Zaokr = 0, subDec_Zaokr = 1, RazitkoZaokr As Decimal = Nothing, DecimalsZaokr As Integer

        'Nastaveni promenne pro zaokrouhleni
        Select Case Style
            Case RoundStyle.Na_0001
                Dec_Zaokr = 3 : RazitkoZaokr = 0.001
            Case RoundStyle.Na_001
                Dec_Zaokr = 2 : RazitkoZaokr = 0.01
            Case RoundStyle.Na_01
                Dec_Zaokr = 1 : RazitkoZaokr = 0.1
            Case RoundStyle.Na_1
                Dec_Zaokr = 0 : RazitkoZaokr = 1
            Case RoundStyle.Na_10
                Dec_Zaokr = -1 : RazitkoZaokr = 10
            Case RoundStyle.Na_100
                Dec_Zaokr = -2 : RazitkoZaokr = 100
            Case RoundStyle.Na_1000
                Dec_Zaokr = -3 : RazitkoZaokr = 1000
            Case RoundStyle.Na_005
                Dec_Zaokr = 2 : subDec_Zaokr = 5 : RazitkoZaokr = 0.05
            Case RoundStyle.Nezaokrouhlovat
                Dec_Zaokr = 4 : RazitkoZaokr = 0.0001
            Case Else
                Dec_Zaokr = 4 : RazitkoZaokr = 0.0001
        End Select

        ' DecimalsZaokr keeps the digit count because the loops below use up Dec_Zaokr.
        DecimalsZaokr = Math.Abs(Dec_Zaokr)

        'Nastaveni promennych
        RetValue.Cislo_Puvodni = value

        'Provedeni zaokrouhleni
        Select Case Mode
            Case RoundType.Math
                ' In Math mode Razitko becomes a divisor only for whole-number grids and for 0.05.
                ' Na_100 with 1249 divides to 12.49, rounds to 12 and gives 1200. Na_005 with 1.23
                ' divides by 5 to 0.246, rounds at two places to 0.25 and gives 1.25. Decimal
                ' grids keep Razitko at 1 and round at Dec_Zaokr places directly.
                Dim Razitko As Long = 1 * subDec_Zaokr
                While Dec_Zaokr < 0
                    Razitko = Razitko * 10
                    Dec_Zaokr += 1
                End While
                Dim ZaokrVysledek As Double = Nothing
                RetValue.Cislo_Zaokrouhlene = Math.Round(value / Razitko, Dec_Zaokr, MidpointRounding.AwayFromZero) * Razitko
            Case RoundType.Down
                ' Down turns Dec_Zaokr into a grid step in Razitko, for example 0.01 for Na_001 or
                ' 0.05 for Na_005, then drops the fractional part of value/Razitko. Na_001 with
                ' 1.239: 123.9 loses 0.9 to give 123, then 1.23. Negative values also move toward
                ' zero, so -1.239 gives -1.23. The rounding at DecimalsZaokr places trims
                ' floating-point residue before multiplying back.
                Dim Razitko As Double = 1 * subDec_Zaokr
                Dim ZaokrDole As Double = Nothing
                While Dec_Zaokr < 0
                    Razitko *= 10
                    Dec_Zaokr += 1
                End While
                While Dec_Zaokr > 0
                    Razitko /= 10
                    Dec_Zaokr -= 1
                End While
                ZaokrDole = value / Razitko - Math.Truncate(value / Razitko)
                RetValue.Cislo_Zaokrouhlene = Math.Round((value / Razitko) - (ZaokrDole), DecimalsZaokr, MidpointRounding.AwayFromZero) * Razitko
            Case RoundType.Up
                ' Up uses the same grid step and pushes any nonzero fractional part of
                ' value/Razitko to the next whole step away from zero. With Na_001, 1.231 gives
                ' 123.1 plus 0.9, so 1.24, and -1.231 gives -123.1 minus 0.9, so -1.24. An exact
                ' multiple of the step gets no adjustment.
                Dim Razitko As Double = 1 * subDec_Zaokr
                Dim ZaokrNahoru As Double = Nothing
                While Dec_Zaokr < 0
                    Razitko *= 10
                    Dec_Zaokr += 1
                End While
                While Dec_Zaokr > 0
                    Razitko /= 10
                    Dec_Zaokr -= 1
                End While
                If value / Razitko - Math.Truncate(value / Razitko) > 0 Then
                    ZaokrNahoru = 1 - (value / Razitko - Math.Truncate(value / Razitko))
                ElseIf value / Razitko - Math.Truncate(value / Razitko) < 0 Then
                    ZaokrNahoru = -1 - (value / Razitko - Math.Truncate(value / Razitko))
                Else
                    ZaokrNahoru = 0
                End If
                RetValue.Cislo_Zaokrouhlene = Math.Round((value / Razitko) + (ZaokrNahoru), DecimalsZaokr, MidpointRounding.AwayFromZero) * Razitko
        End Select

        ' A nonzero input that rounded to zero is replaced by one grid step with the input's sign.
        ' So 0.3 with Na_1 in Math mode becomes 1, and -0.3 becomes -1.
        If (RetValue.Cislo_Puvodni <> 0) And (RetValue.Cislo_Zaokrouhlene = 0) Then
            If RetValue.Cislo_Puvodni > 0 Then RetValue.Cislo_Zaokrouhlene = RazitkoZaokr
            If RetValue.Cislo_Puvodni < 0 Then RetValue.Cislo_Zaokrouhlene = RazitkoZaokr * -1
        End If
        ' The difference is rounded to four decimal places; for 1.23 rounded to 1.25 it is 0.02.
        RetValue.Cislo_Rozdil = Math.Round(RetValue.Cislo_Zaokrouhlene - RetValue.Cislo_Puvodni, 4)

        Return RetValue
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function NxPriceRound(ByVal Value As Double, CurrencyID As Culture.Currencies) As Double
        Return Math.Round(Value, GetNumberOfDecimales(Culture.Currency.Info(CurrencyID).Zkratka, 2), MidpointRounding.AwayFromZero)
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function NxPriceRound(ByVal Value As Decimal, CurrencyID As Culture.Currencies) As Decimal
        Return Math.Round(Value, GetNumberOfDecimales(Culture.Currency.Info(CurrencyID).Zkratka, 2), MidpointRounding.AwayFromZero)
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetNumberOfDecimales(currencyCode As String, Optional defaultValue As Integer = 2) As Integer
        Dim value As Globalization.CultureInfo = GetFirstCultureInfoByCurrencySymbol(currencyCode)
        ' Null propagation turns a missing culture into Nothing, which If replaces with
        ' defaultValue.
        Return If(value?.NumberFormat?.CurrencyDecimalDigits, defaultValue)
    End Function

    Private Function GetFirstCultureInfoByCurrencySymbol(currencySymbol As String) As Globalization.CultureInfo
        ' Every call enumerates all specific cultures and builds a RegionInfo for each until one
        ' matches. When several regions share a currency, the first match wins.
        If String.IsNullOrWhiteSpace(currencySymbol) Then Throw New ArgumentNullException("A valid currency must be provided.")
        Dim cultureInfo As Globalization.CultureInfo = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures) _
  .FirstOrDefault(Function(x As CultureInfo) New RegionInfo(x.Name).ISOCurrencySymbol = currencySymbol)
        Return cultureInfo
    End Function


    <System.Runtime.CompilerServices.Extension>
    Public Function NxRound(ByVal value As Decimal, ByVal Style As RoundStyle, ByVal Mode As RoundType) As RoundedNumber
        Dim RetValue As New RoundedNumber : RetValue.Style = Style : RetValue.Mode = Mode

        Dim Dec_Zaokr = 0, subDec_Zaokr = 1, RazitkoZaokr As Decimal = Nothing, DecimalsZaokr As Integer

        'Nastaveni promenne pro zaokrouhleni
        Select Case Style
            Case RoundStyle.Na_0001
                Dec_Zaokr = 3 : RazitkoZaokr = 0.001
            Case RoundStyle.Na_001
                Dec_Zaokr = 2 : RazitkoZaokr = 0.01
            Case RoundStyle.Na_01
                Dec_Zaokr = 1 : RazitkoZaokr = 0.1
            Case RoundStyle.Na_1
                Dec_Zaokr = 0 : RazitkoZaokr = 1
            Case RoundStyle.Na_10
                Dec_Zaokr = -1 : RazitkoZaokr = 10
            Case RoundStyle.Na_100
                Dec_Zaokr = -2 : RazitkoZaokr = 100
            Case RoundStyle.Na_1000
                Dec_Zaokr = -3 : RazitkoZaokr = 1000
            Case RoundStyle.Na_005
                Dec_Zaokr = 2 : subDec_Zaokr = 5 : RazitkoZaokr = 0.05
            Case RoundStyle.Nezaokrouhlovat
                Dec_Zaokr = 4 : RazitkoZaokr = 0.0001
            Case Else
                Dec_Zaokr = 4 : RazitkoZaokr = 0.0001
        End Select

        DecimalsZaokr = Math.Abs(Dec_Zaokr)

        'Nastaveni promennych
        RetValue.Cislo_Puvodni = value

        'Provedeni zaokrouhleni
        Select Case Mode
            Case RoundType.Math
                Dim Razitko As Long = 1 * subDec_Zaokr
                While Dec_Zaokr < 0
                    Razitko = Razitko * 10
                    Dec_Zaokr += 1
                End While
                ' As in Round, Na_005 divides by 5 and rounds at two places: 1.22 gives 0.244,
                ' then 0.24, then 1.20.
                RetValue.Cislo_Zaokrouhlene = Math.Round(value / Razitko, Dec_Zaokr, MidpointRounding.AwayFromZero) * Razitko
            Case RoundType.Down
                Dim Razitko As Decimal = 1 * subDec_Zaokr
                Dim ZaokrDole As Decimal = Nothing
                While Dec_Zaokr < 0
                    Razitko *= 10
                    Dec_Zaokr += 1
                End While
                While Dec_Zaokr > 0
                    Razitko /= 10
                    Dec_Zaokr -= 1
                End While
                ' Math.Truncate on Decimal drops the fraction toward zero, so Down never moves a
                ' value away from zero.
                ZaokrDole = value / Razitko - Math.Truncate(value / Razitko)
                RetValue.Cislo_Zaokrouhlene = Math.Round((value / Razitko) - (ZaokrDole), DecimalsZaokr, MidpointRounding.AwayFromZero) * Razitko
            Case RoundType.Up
                Dim Razitko As Decimal = 1 * subDec_Zaokr
                Dim ZaokrNahoru As Decimal = Nothing
                While Dec_Zaokr < 0
                    Razitko *= 10
                    Dec_Zaokr += 1
                End While
                While Dec_Zaokr > 0
                    Razitko /= 10
                    Dec_Zaokr -= 1
                End While
                ' The fraction of value/Razitko has the sign of the value, and in either case the
                ' added amount completes it to a whole step away from zero.
                If (value / Razitko - Math.Truncate(value / Razitko)) > 0.0 Then
                    ZaokrNahoru = 1 - (value / Razitko - Math.Truncate(value / Razitko))
                ElseIf (value / Razitko - Math.Truncate(value / Razitko)) < 0.0 Then
                    ZaokrNahoru = -1 - (value / Razitko - Math.Truncate(value / Razitko))
                Else
                    ZaokrNahoru = 0
                End If
                RetValue.Cislo_Zaokrouhlene = Math.Round((value / Razitko) + (ZaokrNahoru), DecimalsZaokr, MidpointRounding.AwayFromZero) * Razitko
        End Select

        ' Same guard as in Round: 0.004 with Na_001 in Down mode truncates to 0 and is replaced by
        ' 0.01.
        If (RetValue.Cislo_Puvodni <> 0) And (RetValue.Cislo_Zaokrouhlene = 0) Then
            If RetValue.Cislo_Puvodni > 0 Then RetValue.Cislo_Zaokrouhlene = RazitkoZaokr
            If RetValue.Cislo_Puvodni < 0 Then RetValue.Cislo_Zaokrouhlene = RazitkoZaokr * -1
        End If
        RetValue.Cislo_Rozdil = Math.Round(RetValue.Cislo_Zaokrouhlene - RetValue.Cislo_Puvodni, 4)

        Return RetValue
    End Function

    ''' <summary>
    ''' Vraci pocatecni datum dne
    ''' </summary> 
    <System.Runtime.CompilerServices.Extension>
    Public Function DayStart(ByVal d As Date) As Date
        ' The new Date has Unspecified kind, so a UTC or local marker on d is not carried over.
        DayStart = New Date(d.Year, d.Month, d.Day, 0, 0, 0)
    End Function

    ''' <summary>
    ''' Vraci koncove datum dne
    ''' </summary> 
    <System.Runtime.CompilerServices.Extension>
    Public Function DayEnd(ByVal d As Date) As Date
        ' Ends at 23:59:59 with zero milliseconds, so a time such as 23:59:59.5 compares later
        ' than DayEnd. The Kind of d is not carried over.
        DayEnd = New Date(d.Year, d.Month, d.Day, 23, 59, 59)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToDate(d As Object) As Date
        Return ToDate(d, Nothing)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToDate(d As Object, DefaultValue As Date) As Date

        If d Is Nothing Then Return DefaultValue
        If d Is DBNull.Value Then Return DefaultValue

        If TypeOf d Is Date Then Return d

        If TypeOf d Is String Then
            Dim FinalDate As Date
            If Date.TryParseExact(d, SQLClient.Utils.DateTime.SQLPatterns, DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, FinalDate) Then
                Return FinalDate
            Else
                Return DefaultValue
            End If
        End If

        Return DefaultValue

    End Function


    <Runtime.CompilerServices.Extension>
    Public Function NullableList(Value As List(Of Integer)) As List(Of Integer?)

        Dim ret As New List(Of Integer?)
        For Each i As Integer In Value
            ret.Add(i)
        Next
        Return ret

    End Function

    ''' <summary>
    ''' The number as SQL text (SQLClient.Utils.Numeric.ToSQLFormat).
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ToSQLFormat(num As Double) As String
        Return SQLClient.Utils.Numeric.ToSQLFormat(num)
    End Function
    <Runtime.CompilerServices.Extension>
    Public Function ToSQLFormat(num As Integer) As String
        Return SQLClient.Utils.Numeric.ToSQLFormat(num)
    End Function

    ''' <summary>
    ''' Formats date as string by specified format
    ''' </summary>
    ''' <param name="value">Date to be formatted</param>
    ''' <param name="f">Date format</param>
    ''' <returns>String of formatted date</returns>
    <Runtime.CompilerServices.Extension>
    Public Function FormatDate(value As Date, f As Culture.DateTimeFormat) As String
        Return Culture.DateTime.Format(value, f)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function AddWatermark(Value As Drawing.Image, Text As String) As Drawing.Image
        ' An opacity of 128 is about half of the 255 alpha maximum, so the white text is
        ' semi-transparent.
        Return AddWatermark(Value, Text, 128)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function AddWatermark(Value As Drawing.Image, Text As String, Opacity As Integer) As Drawing.Image
        Try
            Dim bmp As Drawing.Image = Value
            Text = If(Text, "").Trim : If Text.Length <= 0 Then Return Value
            If Value Is Nothing = False Then
                Using g As Graphics = Graphics.FromImage(bmp)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                Using StringFormat As StringFormat = New StringFormat
                StringFormat.Alignment = StringAlignment.Center
                StringFormat.LineAlignment = StringAlignment.Center
                StringFormat.FormatFlags = StringFormatFlags.NoWrap
                ' The rectangle covers the whole image, so the centred alignment puts the text in
                ' the middle. Because wrapping is off, text wider than the image is clipped at the
                ' edges.
                Dim rectf As Rectangle = New Rectangle(0, 0, bmp.Width - 1, bmp.Height - 1)
                Using fnt As New Font("Arial", 24, FontStyle.Bold, GraphicsUnit.Point), brush As New SolidBrush(System.Drawing.Color.FromArgb(Opacity, Color.White))
                g.DrawString(Text, fnt, brush, rectf, StringFormat)
                End Using
                End Using
                End Using

            End If
            Return bmp
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Module
