Imports System.Globalization
Imports System.Text

Namespace Ecommerce
    ''' <summary>
    ''' Text helpers for e-shop URLs: friendly URL parts of product names, brands and codes, and URL
    ''' decoding that never throws.
    ''' </summary>
    Public Class Utils

        ''' <summary>
        ''' Characters that a URL part replaces: Latin letters with diacritics become their base letter,
        ''' a few special letters and the Cyrillic alphabet (ru, bg) their Latin transcription.
        ''' </summary>
        Public Shared Function GetCharacterMapForLanguage() As Dictionary(Of Char, String)
            Dim Map As New Dictionary(Of Char, String)
            For code As Integer = &HC0 To &H17F
                Dim c As Char = ChrW(code)
                Dim d As String = c.ToString.Normalize(NormalizationForm.FormD)
                If d.Length > 1 AndAlso AscW(d(0)) < 128 Then Map(c) = d(0).ToString
            Next
            Dim Special() As String = {"ß", "ss", "Ł", "L", "ł", "l", "Đ", "D", "đ", "d", "Æ", "AE", "æ", "ae", "Ø", "O", "ø", "o", "Œ", "OE", "œ", "oe"}
            For i As Integer = 0 To Special.Length - 1 Step 2
                Map(Special(i)(0)) = Special(i + 1)
            Next
            Dim Cyrillic As String = "абвгдеёжзийклмнопрстуфхцчшщъыьэюя"
            Dim Latin() As String = {"a", "b", "v", "g", "d", "e", "e", "zh", "z", "i", "y", "k", "l", "m", "n", "o", "p", "r", "s", "t", "u", "f", "h", "ts", "ch", "sh", "sht", "a", "y", "", "e", "yu", "ya"}
            For i As Integer = 0 To Cyrillic.Length - 1
                Map(Cyrillic(i)) = Latin(i)
                Map(Char.ToUpperInvariant(Cyrillic(i))) = Latin(i)
            Next
            Return Map
        End Function

        ''' <summary>
        ''' Lower-case URL part: mapped characters replaced, every other character that is not a
        ''' letter or digit becomes "-", with no repeated, leading or trailing "-".
        ''' </summary>
        Public Shared Function TextToUrlFormat(text As String, map As Dictionary(Of Char, String)) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Dim SB As New StringBuilder
            For Each c As Char In text
                Dim s As String = Nothing
                If map IsNot Nothing AndAlso map.TryGetValue(c, s) Then
                    SB.Append(s.ToLowerInvariant)
                ElseIf c < ChrW(128) AndAlso Char.IsLetterOrDigit(c) Then
                    SB.Append(Char.ToLowerInvariant(c))
                ElseIf SB.Length > 0 AndAlso SB(SB.Length - 1) <> "-"c Then
                    SB.Append("-"c)
                End If
            Next
            Return SB.ToString.Trim("-"c)
        End Function

        ''' <summary>
        ''' URL-decodes text; "+" becomes a space only when plusAsSpace is set. Text that is not a
        ''' valid escape sequence is returned as given.
        ''' </summary>
        Public Shared Function SafeUrlDecode(text As String, plusAsSpace As Boolean) As String
            If String.IsNullOrEmpty(text) Then Return If(text, "")
            Try
                If plusAsSpace Then text = text.Replace("+", " ")
                Return Uri.UnescapeDataString(text)
            Catch ex As Exception
                Return text
            End Try
        End Function

    End Class
End Namespace
