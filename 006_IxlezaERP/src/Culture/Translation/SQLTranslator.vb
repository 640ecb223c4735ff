' Builds T-SQL expression text that callers splice into queries. One expression shows a flag
' column as translated yes/no words; the other replaces a column's text with its GLOBAL_Translator
' entry for a language. Field is inserted verbatim, so it may be a column name or any SQL
' expression.
Option Explicit On
Option Strict On

Namespace Culture.Translation
Public Class SQLTranslator
    Public Shared Function TSQLYesNo(ByVal Field As String, Optional ByVal FieldAlias As String = "") As String
        Dim s As String
        s = "CASE "
        ' Null counts as 0, so only a value of 1 gives the yes word. Single quotes in the
        ' translated word are doubled so the SQL string literal stays valid.
        s &= "WHEN isnull(" & Field & ",0)  = " & 1 & " THEN '" & Translator.TranslateObject("UNITRANSLATE", "YesNoField_YES", "Ano").Replace("'", "''") & "' "
        s &= "WHEN isnull(" & Field & ",0) <> " & 1 & " THEN '" & Translator.TranslateObject("UNITRANSLATE", "YesNoField_NO", "Ne").Replace("'", "''") & "' "
        s &= "ELSE '<?>' "
        s &= "END" & If(FieldAlias = "", "", " as " & FieldAlias)
        Return s
    End Function
    Public Shared Function TSQLDynamic(Field As String) As String
        Return TSQLDynamic(Field, Translator.ActiveLanguage)
    End Function
    Public Shared Function TSQLDynamic(Field As String, ByVal Lang As Ixleza.ElvaLia.Culture.Languages) As String
        Return TSQLDynamic(Field, Lang, True)
    End Function
    Public Shared Function TSQLDynamic(Field As String, ByVal Lang As Ixleza.ElvaLia.Culture.Languages, ByVal OriginalAsDefault As Boolean) As String
        If OriginalAsDefault Then
            ' Blank or whitespace-only text is returned as it is. Otherwise the row matched by
            ' dbo.fn_Hash(Field) and the language's integer value is used when it is non-empty,
            ' else the original text.
            Return " CASE WHEN ltrim(rtrim(isnull(" & Field & ",''))) = '' THEN " & Field & " ELSE " _
                & "CASE WHEN isnull((SELECT [Text] FROM GLOBAL_Translator WHERE GUID=dbo.fn_Hash(" & Field & ") AND LangID=" & CInt(Lang) & ") ,'') != '' THEN " _
                & "(SELECT [Text] FROM GLOBAL_Translator WHERE GUID=dbo.fn_Hash(" & Field & ") AND LangID=" & CInt(Lang) & ") ELSE  " & Field & " END END "
        Else
            ' Blank input and a missing translation both give an empty string instead of the
            ' original text.
            Return " CASE WHEN ltrim(rtrim(isnull(" & Field & ",''))) = '' THEN '' ELSE " _
                & "CASE WHEN isnull((SELECT [Text] FROM GLOBAL_Translator WHERE GUID=dbo.fn_Hash(" & Field & ") AND LangID=" & CInt(Lang) & ") ,'') != '' THEN " _
                & "(SELECT [Text] FROM GLOBAL_Translator WHERE GUID=dbo.fn_Hash(" & Field & ") AND LangID=" & CInt(Lang) & ") ELSE  '' END END "
        End If

    End Function
End Class
End Namespace
