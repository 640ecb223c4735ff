' Runs a full-text product search against the catalog tables and returns the matching record IDs.
' Search splits the text with PrepareKeyWords and builds one SELECT per keyword. Each SELECT
' matches either the keyword or its reversed form through dbo.fn_Hash, and the SELECTs are joined
' with INTERSECT. The query is then wrapped with an optional TOP, joined to SKLAD_Produkty,
' optionally joined to a per-warehouse stock sum, and filtered. SearchResult carries either the ID
' list or the error text. MultiLanguageSupported checks the database schema to decide whether the
' language filter is added.
Imports System.ComponentModel
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient


Namespace Catalogs.Fulltext

    Public Class Engine


        Inherits ElvaLia.Catalogs.Fulltext.Engine

        Public Class SearchResult


            ''' <summary>
            ''' Only the list constructor sets this, and Search always passes 0 to it.
            ''' </summary>
            Private iRecordsUnlimited As Integer = 0

            ''' <summary>
            ''' The first constructor replaces this with the caller's own list instance, so the
            ''' caller and this object share one list. After the error constructor it stays empty,
            ''' so Records is 0.
            ''' </summary>
            Private iIDs As New Generic.List(Of Integer)

            Private iLimitation As Integer = 0

            Private iSearchError As Boolean = False
            Private iSearchErrorText As String = ""

            Public ReadOnly Property Records() As Integer
                Get
                    Return iIDs.Count
                End Get
            End Property


            Public ReadOnly Property RecordsUnlimited() As Integer
                Get
                    Return iRecordsUnlimited
                End Get
            End Property

            Public ReadOnly Property IDs() As Generic.List(Of Integer)
                Get
                    Return iIDs
                End Get
            End Property

            Public ReadOnly Property Limitation() As Integer
                Get
                    Return iLimitation
                End Get
            End Property

            Public ReadOnly Property SearchError() As Boolean
                Get
                    Return iSearchError
                End Get
            End Property

            Public ReadOnly Property SearchErrorText() As String
                Get
                    Return iSearchErrorText
                End Get
            End Property


            ''' <summary>
            ''' Constructor for a successful search. SearchError stays False.
            ''' </summary>
            Public Sub New(ByVal IDs As Generic.List(Of Integer), ByVal LimitRecords As Integer, ByVal UnlimitedRecordsCount As Integer)
                iIDs = IDs
                iLimitation = LimitRecords
                iRecordsUnlimited = UnlimitedRecordsCount
            End Sub

            ''' <summary>
            ''' Constructor for a failed search. IDs stays empty and Limitation stays 0.
            ''' </summary>
            Public Sub New(ByVal ErrText As String)
                iSearchError = True
                iSearchErrorText = ErrText
            End Sub


            ''' <summary>
            ''' Joins the IDs with ", ", so {5, 12, 40} gives "5, 12, 40". An empty list gives "-1",
            ''' so the text is never empty.
            ''' </summary>
            Public ReadOnly Property IdsToTable() As String
                Get
                    If IDs.Count > 0 Then
                        Dim lIdsText As String = ""

                        For Each ID As Integer In IDs
                            If lIdsText.Length > 0 Then lIdsText &= ", "
                            lIdsText &= ID
                        Next

                        Return lIdsText

                    Else
                        Return "-1"
                    End If
                End Get
            End Property

        End Class


        <Browsable(False)>
        Public ReadOnly Property SupportedLanguages As Generic.List(Of ElvaLia.Culture.Languages)
            Get
                ' Both language properties read the global full-text catalog configuration each
                ' time they are accessed.
                Return Configuration(Of Config.[Global].Catalogs.FullText).O.SupportedLanguages
            End Get
        End Property


        <Browsable(False)>
        Public ReadOnly Property DefaultLanguage() As ElvaLia.Culture.Languages
            Get
                Return Configuration(Of Config.[Global].Catalogs.FullText).O.DefaultLanguage
            End Get
        End Property


        ''' <summary>
        ''' Convenience overload with no record limit (0) and with items hidden on the eshop
        ''' included.
        ''' </summary>
        Public Overloads Function Search(Language As ElvaLia.Culture.Languages, Text As String, OnlyOnStock As Boolean, OnlyOnStockIDWhs As Integer) As SearchResult
            Return Search(Language, Text, 0, OnlyOnStock, OnlyOnStockIDWhs, True)
        End Function

        Public Overloads Function Search(Language As ElvaLia.Culture.Languages, Text As String, LimitRecords As Integer, OnlyOnStock As Boolean, OnlyOnStockIDWhs As Integer, ShowHiddenOnEshop As Boolean) As SearchResult
            Try

                ' An unsupported language falls back to the configured default before its charset
                ' is looked up.
                If Not SupportedLanguages.Contains(Language) Then Language = DefaultLanguage

                Dim lKeys As Array = PrepareKeyWords(Text)

                Dim lSql As String = ""

                For Each lKey As String In lKeys

                    If lKey.Length = 0 Then Continue For

                    Dim lKeyText As String = ""

                    ' If the charset is neither Normalized nor CaseSensitive, lKeyText stays empty
                    ' and the key is skipped below.
                    Select Case New Language(Language).Charset
                        Case ElvaLia.Culture.Charsets.Normalized
                            lKeyText = lKey.NxNormalize

                        Case ElvaLia.Culture.Charsets.CaseSensitive
                            lKeyText = lKey

                    End Select

                    If lKeyText.Length = 0 Then Continue For

                    Dim lKeyNormal As String = lKeyText
                    ' The reversed text is matched against TextInverted, while the unchanged text
                    ' is matched against TextNormal.
                    Dim lKeyInveted As String = lKeyText.Reverse

                    ' Each keyword yields its own set of record IDs, and INTERSECT keeps only IDs
                    ' found for every keyword. For example, "red chair" returns records that match
                    ' both "red" and "chair".
                    If lSql.Length > 0 Then
                        lSql &= "INTERSECT " & vbNewLine
                    End If

                    ' This property runs a schema query each time it is read, which here means
                    ' once per keyword.
                    If MultiLanguageSupported Then

                        ' Keys are uppercased and single quotes are doubled before being placed in
                        ' the literal, so O'Neil becomes 'O''NEIL'. Results are restricted to the
                        ' requested language.
                        lSql &=
                        " SELECT" & vbTab & vbTab & "DISTINCT FT.IDRecord" &
                        " FROM" & vbTab & vbTab & "GLOBAL_FullTextCatalog FTC" &
                        " " & vbTab & vbTab & vbTab & "JOIN" &
                        " " & vbTab & vbTab & vbTab & "GLOBAL_FullTextindex FT ON FTC.IDFullItem = FT.IDFulltext" &
                        " WHERE" & vbTab & vbTab & "FTC.IDLanguage = " & CInt(Language) & " AND " &
                        "           (" &
                        "           FTC.TextNormal = dbo.fn_Hash('" & lKeyNormal.ToUpper.Replace("'", "''") & "') " &
                        " OR" &
                        " " & vbTab & vbTab & vbTab & "FTC.TextInverted = dbo.fn_Hash('" & lKeyInveted.ToUpper.Replace("'", "''") & "') " &
                        "           ) "

                    Else

                        ' Used when the catalog has no IDLanguage column, so no language
                        ' restriction is added.
                        lSql &=
                        " SELECT" & vbTab & vbTab & "DISTINCT FT.IDRecord" &
                        " FROM" & vbTab & vbTab & "GLOBAL_FullTextCatalog FTC" &
                        " " & vbTab & vbTab & vbTab & "JOIN" &
                        " " & vbTab & vbTab & vbTab & "GLOBAL_FullTextindex FT ON FTC.IDFullItem = FT.IDFulltext" &
                        " WHERE" & vbTab & vbTab & "FTC.TextNormal = dbo.fn_Hash('" & lKeyNormal.ToUpper.Replace("'", "''") & "') " &
                        " OR" &
                        " " & vbTab & vbTab & vbTab & "FTC.TextInverted = dbo.fn_Hash('" & lKeyInveted.ToUpper.Replace("'", "''") & "') " &
                        "           "

                    End If

                Next

                ' If every keyword came out empty, an empty result is returned without touching
                ' the database.
                If lSql.Length = 0 Then Return New SearchResult(New Generic.List(Of Integer), LimitRecords, 0)

                If LimitRecords > 0 Then
                    ' The joins and WHERE below are appended after this wrapping, so TOP limits
                    ' the final filtered rows. With LimitRecords = 20, at most 20 IDs come back.
                    lSql = "SELECT TOP " & LimitRecords & " IDRecord FROM (" & lSql & ") DTBL "
                Else
                    lSql = "SELECT  IDRecord FROM (" & lSql & ") DTBL "
                End If

                lSql &= vbNewLine & vbTab & vbTab & "JOIN "
                lSql &= vbNewLine & vbTab & vbTab & "SKLAD_Produkty Skupiny with (nolock) "
                lSql &= vbNewLine & vbTab & vbTab & "ON DTBL.IDRecord = Skupiny.ID "
                ' Only records that exist in SKLAD_Produkty with Archivace = 0 survive this inner
                ' join.
                lSql &= vbNewLine & vbTab & vbTab & "AND Skupiny.Archivace = 0 "

                If OnlyOnStock Then
                    lSql &= vbNewLine & vbTab & vbTab & "LEFT JOIN "
                    ' Sums MJ_FIFO over level-2 products grouped by ID_Parent for warehouse
                    ' OnlyOnStockIDWhs. Products without a card in that warehouse count as 0.0
                    ' through isnull.
                    lSql &= vbNewLine & vbTab & vbTab & "(SELECT Sum(MJ_FIFO) as Skladem , ID_Skupina FROM (SELECT isnull(SKLAD_Karty.MJ_FIFO,0.0) as MJ_FIFO , SKLAD_Produkty.ID_Parent as ID_Skupina FROM SKLAD_Produkty with (nolock) LEFT JOIN (SELECT MJ_FIFO, ID_Produkt FROM SKLAD_Karty with (nolock) WHERE SKLAD_Karty.ID_Sklad=" & OnlyOnStockIDWhs & ") SKLAD_Karty ON SKLAD_Produkty.ID=SKLAD_Karty.ID_Produkt WHERE SKLAD_Produkty.ID_Level=2) SKLAD_Karty GROUP BY ID_Skupina) SkladSkupiny "
                    ' This is a LEFT JOIN, so records without a stock row get NULL Skladem, and
                    ' the Skladem > 0 condition below drops them.
                    lSql &= vbNewLine & vbTab & vbTab & "ON DTBL.IDRecord = SkladSkupiny.ID_Skupina "
                End If

                ' Each of the four flag combinations picks its own filter. For example,
                ' ShowHiddenOnEshop False with OnlyOnStock True keeps level-1 records that are not
                ' hidden and have stock above zero. When hidden items are shown and stock is
                ' ignored, no WHERE is added.
                If ShowHiddenOnEshop = False And OnlyOnStock = True Then
                    lSql &= vbNewLine & "WHERE" & vbTab & "Skupiny.ID_Level = 1 AND Skupiny.eshop_hide = 0 AND SkladSkupiny.Skladem > 0  "
                ElseIf ShowHiddenOnEshop = True And OnlyOnStock = True Then
                    lSql &= vbNewLine & "WHERE" & vbTab & "SkladSkupiny.Skladem > 0  "
                ElseIf ShowHiddenOnEshop = False And OnlyOnStock = False Then
                    lSql &= vbNewLine & "WHERE" & vbTab & "Skupiny.ID_Level = 1 AND Skupiny.eshop_hide = 0  "
                ElseIf ShowHiddenOnEshop = True And OnlyOnStock = False Then
                    lSql &= vbNewLine & "   "
                End If

                Dim lIDs As Generic.List(Of Integer)
                Using lCMD As New SQLCommand(lSql)
                    ' The IDs are read from the IDRecord column of the outer SELECT.
                    lIDs = lCMD.ExecuteList("IDRecord")
                End Using

                Return New SearchResult(lIDs, LimitRecords, 0)


            Catch ex As Exception

                ' Any exception, whether from building or running the query, becomes an error
                ' result, so callers must check SearchError rather than catch exceptions.
                Return New SearchResult(ex.Message.ToString)

            End Try

        End Function


        Public ReadOnly Property MultiLanguageSupported() As Boolean
            Get
                Try
                    Using lCMD As New SQLCommand
                        ' COL_LENGTH is NULL when the IDLanguage column is missing, so the query
                        ' returns 1 only when the column exists.
                        lCMD.CommandText = "select  CASE WHEN COL_LENGTH('GLOBAL_FullTextCatalog','IDLanguage')  is null then 0 else 1 END"

                        If lCMD.ScalarInt32(0, 3) = 1 Then Return True

                        Return False

                    End Using
                Catch ex As Exception
                    ' A failure of the probe is treated as single-language mode.
                    Return False
                End Try
            End Get
        End Property


    End Class

End Namespace
