''' <summary>
''' Builds SQL Server CASE expressions that turn an integer column holding an enum value into
''' translated display text. Each public overload appends a CRLF and one expression to Value.
''' Arguments a caller leaves out get defaults: an empty alias, Session.Info.Language, and an empty
''' table and column. The private SQLField overloads chain down to the five-argument one, which
''' alone writes the text.
''' </summary>
Public Module ERPTypeExtensions

#Region "Extension for vbcrlf + enumeration odstraněny"

    ''' <summary>
    ''' As an extension on String it can be chained, e.g. sql.SQLAppendEnumExtended(Of
    ''' T)(...).SQLAppendEnum(Of U)(...), each call adding one CRLF-led expression.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnumExtended(Of Enumeration)(Value As String, Field As String, SQLTable As String, SQLColumn As String) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field, "", Session.Info.Language, SQLTable, SQLColumn)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnumExtended(Of Enumeration)(Value As String, Field As String, FieldAlias As String, SQLTable As String, SQLColumn As String) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field, FieldAlias, Session.Info.Language, SQLTable, SQLColumn)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnumExtended(Of Enumeration)(Value As String, Field As String, FieldAlias As String, Lang As ElvaLia.Culture.Languages, SQLTable As String, SQLColumn As String) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field, FieldAlias, Lang, SQLTable, SQLColumn)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnum(Of Enumeration)(Value As String, Field As String) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnum(Of Enumeration)(Value As String, Field As String, FieldAlias As String) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field, FieldAlias)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnum(Of Enumeration)(Value As String, Field As String, Lang As ElvaLia.Culture.Languages) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field, "", Lang)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function SQLAppendEnum(Of Enumeration)(Value As String, Field As String, FieldAlias As String, Lang As ElvaLia.Culture.Languages) As String
        Return Value & vbCrLf & SQLField(Of Enumeration)(Field, FieldAlias, Lang)
    End Function

    Private Function SQLField(Of Enumeration)(Field As String) As String
        Return SQLField(Of Enumeration)(Field, "")
    End Function
    Private Function SQLField(Of Enumeration)(Field As String, FieldAlias As String) As String
        Return SQLField(Of Enumeration)(Field, FieldAlias, Session.Info.Language)
    End Function
    Private Function SQLField(Of Enumeration)(Field As String, FieldAlias As String, Lang As ElvaLia.Culture.Languages) As String
        Return SQLField(Of Enumeration)(Field, FieldAlias, Lang, "", "")
    End Function

    ''' <summary>
    ''' Example: Field "d.State", alias "StateText", an enum with values 0 and 1, no table, gives
    ''' CASE / WHEN isnull(d.State,-1)=0 THEN '…' / WHEN isnull(d.State,-1)=1 THEN '…' / ELSE the
    ''' translated placeholder / END as StateText, each on its own CRLF line.
    ''' </summary>
    Private Function SQLField(Of Enumeration)(Field As String, FieldAlias As String, Lang As ElvaLia.Culture.Languages, SQLTable As String, SQLColumn As String) As String

        Dim SQL As String = "CASE " & vbCrLf

        Dim Arr As Array = GetType(Enumeration).GetEnumValues

        For Each item In Arr
            ' isnull maps NULL to -1, so a NULL column matches only an enum member equal to -1 and
            ' otherwise reaches ELSE. Apostrophes are dropped from the translation so the quoted
            ' literal stays closed. CInt throws OverflowException for a member outside the Integer
            ' range.
            SQL &= "WHEN isnull(" & Field & ",-1)=" & CInt(item) & " THEN '" & Culture.Translation.Translator.EnumItem(DirectCast(item, [Enum]), Lang).Replace("'", "") & "' " & vbCrLf
        Next

        If SQLTable.Length = 0 Then
            SQL &= "ELSE '" & Culture.Translation.Translator.TranslateObject("(není)", Lang).Replace("'", "") & "' " & vbCrLf
        Else
            ' With a table given, ELSE looks Field up as an ID in that table and returns
            ' SQLColumn, reading with NOLOCK; because the lookup uses Field itself, a NULL finds
            ' no row and the CASE yields NULL.
            SQL &= "ELSE (SELECT " & SQLColumn & " FROM [" & SQLTable & "] with (nolock) WHERE ID=" & Field & ") " & vbCrLf
        End If


        If FieldAlias.Length > 0 Then
            SQL &= "END as " & FieldAlias & vbCrLf
        Else
            SQL &= "END " & vbCrLf
        End If

        Return SQL
    End Function

#End Region

End Module
