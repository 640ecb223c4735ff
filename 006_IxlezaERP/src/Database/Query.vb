' Extends the base SQL query builder with helpers that append SQL expressions to the text in iText
' and return the same instance, so calls can be chained. The enum helpers delegate to extension
' methods on that text. The SQLAppendEnumExtended and AppendYesNo overloads without a language
' pass Session.Info.Language. The yes/no helpers emit a CASE expression that turns a flag column
' into translated Yes or No text.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Culture.Translation

Namespace Database
    Public Class Query
        Inherits ElvaLia.SQLClient.SQLQuery
        Function SQLAppendEnumExtended(Of Enumeration)(Field As String, SQLTable As String, SQLColumn As String) As Query
            iText = iText.SQLAppendEnumExtended(Of Enumeration)(Field, "", Session.Info.Language, SQLTable, SQLColumn)
            Return Me
        End Function

        Function SQLAppendEnumExtended(Of Enumeration)(Field As String, FieldAlias As String, SQLTable As String, SQLColumn As String) As Query
            iText = iText.SQLAppendEnumExtended(Of Enumeration)(Field, FieldAlias, Session.Info.Language, SQLTable, SQLColumn)
            Return Me
        End Function

        Function SQLAppendEnumExtended(Of Enumeration)(Field As String, FieldAlias As String, Lang As Languages, SQLTable As String, SQLColumn As String) As Query
            iText = iText.SQLAppendEnumExtended(Of Enumeration)(Field, FieldAlias, Lang, SQLTable, SQLColumn)
            Return Me
        End Function

        ''' <summary>
        ''' Passes neither an alias nor a language to the extension.
        ''' </summary>
        Function AppendEnum(Of Enumeration)(Field As String) As Query
            iText = iText.SQLAppendEnum(Of Enumeration)(Field)
            Return Me
        End Function


        Function AppendEnum(Of Enumeration)(Field As String, Lang As Languages) As Query
            iText = iText.SQLAppendEnum(Of Enumeration)(Field, "", Lang)
            Return Me
        End Function

        Function AppendEnum(Of Enumeration)(Field As String, FieldAlias As String) As Query
            iText = iText.SQLAppendEnum(Of Enumeration)(Field, FieldAlias)
            Return Me
        End Function

        Function AppendEnum(Of Enumeration)(Field As String, FieldAlias As String, Lang As Languages) As Query
            iText = iText.SQLAppendEnum(Of Enumeration)(Field, FieldAlias, Lang)
            Return Me
        End Function


        Function AppendYesNo(Field As String, Lang As Languages) As Query
            Return AppendYesNo(Field, "", Lang)
        End Function

        Function AppendYesNo(Field As String, FieldAlias As String) As Query
            Return AppendYesNo(Field, FieldAlias, Session.Info.Language)
        End Function

        ''' <summary>
        ''' isnull turns NULL into 0, so 1 gives the Yes text while 0, NULL or any other value gives
        ''' No. Single quotes in the translations are doubled so they stay valid inside the SQL
        ''' string literal.
        ''' </summary>
        Function AppendYesNo(Field As String, FieldAlias As String, Lang As Languages) As Query

            Dim SQL As String
            SQL = "CASE "
            SQL &= "WHEN isnull(" & Field & ",0)  = 1 THEN '" & Texts.Yes.Translate(Lang).Replace("'", "''") & "' "
            SQL &= "WHEN isnull(" & Field & ",0) <> 1 THEN '" & Texts.No.Translate(Lang).Replace("'", "''") & "' "
            SQL &= "ELSE '' "
            ' An empty alias leaves the expression unnamed. The trailing newline keeps each
            ' appended item on its own line.
            SQL &= "END" & If(FieldAlias = "", "", " as " & FieldAlias)
            iText &= SQL & vbNewLine
            Return Me
        End Function

        ''' <summary>
        ''' Unlike AppendYesNo, NULL gives an empty string rather than No: NULL gives '', 1 gives
        ''' Yes, and any other value gives No.
        ''' </summary>
        Function AppendYesNoNULL(Field As String, FieldAlias As String, Lang As Languages) As Query

            Dim SQL As String
            SQL = "CASE "
            SQL &= "WHEN " & Field & " IS NULL THEN '' "
            SQL &= "WHEN " & Field & " = 1 THEN '" & Texts.Yes.Translate(Lang).Replace("'", "''") & "' "
            SQL &= "ELSE '" & Texts.No.Translate(Lang).Replace("'", "''") & "' "
            SQL &= "END" & If(FieldAlias = "", "", " as " & FieldAlias)
            iText &= SQL & vbNewLine
            Return Me
        End Function

    End Class
End Namespace
