' Rebuilds and incrementally maintains a hashed word index over level-1 products for full-text
' search. A full rebuild streams one query of product texts and splits each language's text into
' words. It bulk-copies hashed word rows and product-to-word bindings into temporary tables, which
' then replace the live GLOBAL_FullTextCatalog and GLOBAL_FullTextIndex tables before their
' indexes are rebuilt. Change tracking instead reads product and name IDs queued in
' GLOBAL_FullTextChangeTrack, removes each product's bindings and queue rows, and writes its words
' straight into the live tables. Both paths take their text from FullRecordsTextQuery and their
' words from Engine, and Process picks the path from the mode given to the constructor.
Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Processing
Imports System.Reflection
Imports Ixleza.ERP.Errors
Imports System.Text
Imports System.Threading
Namespace Catalogs.Fulltext

    Public Class Index : Inherits Processing.ProcessAsyncEx

        ''' <summary>
        ''' FullRebuild replaces both live tables from scratch; TrackChanges only reprocesses
        ''' products queued in the change-track table.
        ''' </summary>
        Public Enum TrackingModes

            FullRebuild

            TrackChanges

        End Enum

        ''' <summary>
        ''' Values are stored as the IDType column of GLOBAL_FullTextChangeTrack: 1 queues a product
        ''' ID, 2 queues a name ID (SKLAD_Produkty.ID_Nazev). FullRecordsTextQuery also emits the
        ''' constant 1 as IDType.
        ''' </summary>
        Public Enum RecordType

            CatalogueCard = 1

            Name = 2

        End Enum

        ''' <summary>
        ''' Supplies the supported and default languages, the word splitter PrepareKeyWords and the
        ''' IsProbablyCode test that decides whether a word gets suffix rows.
        ''' </summary>
        Private Engine As New Fulltext.Engine

        ''' <summary>
        ''' Overwritten by the constructor; read only by Process.
        ''' </summary>
        Private Mode As TrackingModes = TrackingModes.TrackChanges

        Public Sub New(ByVal Mode As TrackingModes)

            MyBase.New(True, "Full-text generátor", True, PerformanceImpact.mid)

            Me.Mode = Mode

        End Sub

        ''' <summary>
        ''' Runs one pass in the mode chosen at construction; a mode value outside the two cases
        ''' does nothing.
        ''' </summary>
        Protected Overrides Sub Process()

            Select Case Me.Mode

                Case TrackingModes.TrackChanges

                    TrackChanges()

                Case TrackingModes.FullRebuild

                    RebuildIndex()

            End Select

        End Sub

#Region "Properties"

        ''' <summary>
        ''' Pause in milliseconds for each product row read, in both modes, to spread the database
        ''' load; 0 or less disables it.
        ''' </summary>
        Public Property RecordSleepTime As Integer = 0

        ''' <summary>
        ''' Builds the SELECT of indexable text for every level-1 product: one Nazev column in the
        ''' default language plus one Nazev_&lt;lang&gt; column per other supported language, each
        ''' joining the secondary name, the catalogue name, the e-shop description and the TecDoc
        ''' brand with spaces. The outer query drops rows whose Nazev is blank, and because it ends
        ''' in a WHERE clause, callers narrow it by appending " AND ..." conditions on ID or
        ''' ID_Nazev. The text and the configuration flags are reread on each access.
        ''' </summary>
        Private ReadOnly Property FullRecordsTextQuery() As String


            Get

                Dim Query As String = ""

                Query &= vbNewLine & "SELECT	 	* FROM (  "

                Query &= vbNewLine & "SELECT		SKLAD_Produkty.ID, "

                ' A product without a name ID reports -1, so the ID_Nazev column is never NULL in
                ' the result.
                Query &= vbNewLine & "			isnull(SKLAD_Produkty.ID_Nazev,-1) as ID_Nazev , "

                Query &= vbNewLine & "			1 as IDType, "

                For Each Lang In Me.Engine.SupportedLanguages

                    ' The default language gets no Nazev_ column; its words come from the
                    ' untranslated Nazev column built below.
                    If Lang <> Me.Engine.DefaultLanguage Then

                        Query &= vbNewLine & " LTRIM(RTRIM("
                        Query &= vbNewLine & " " & Ixleza.ERP.Culture.Translation.SQLTranslator.TSQLDynamic("isnull(Nazev_2,'')", Lang, False)
                        Query &= vbNewLine & " + ' ' + "
                        Query &= vbNewLine & " " & Ixleza.ERP.Culture.Translation.SQLTranslator.TSQLDynamic("isnull(SKLAD_CIS_Nazvy.Nazev,'')", Lang, False)
                        Query &= vbNewLine & " + ' ' + "
                        Query &= vbNewLine & " " & Ixleza.ERP.Culture.Translation.SQLTranslator.TSQLDynamic("isnull(SKLAD_Produkty.Eshop_Popis,'')", Lang, False)
                        Query &= vbNewLine & " + ' ' + "
                        Query &= vbNewLine & " " & Ixleza.ERP.Culture.Translation.SQLTranslator.TSQLDynamic("isnull(SKLAD_Produkty.TecDoc_BrandName,'')", Lang, True)
                        Query &= vbNewLine & "  )) As Nazev_" & Lang & ", "

                    End If

                Next

                ' Untranslated text for the default language; the product code and TecDoc code are
                ' appended only when the full-text configuration enables them, and only to this
                ' column, not to the per-language ones.
                Query &= vbNewLine & "			isnull(Nazev_2,'') + ' ' + isnull(SKLAD_CIS_Nazvy.Nazev,'') + ' ' + isnull(SKLAD_Produkty.Eshop_Popis,'') + ' ' + isnull(SKLAD_Produkty.TecDoc_BrandName,'')  "
                If Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.[Global].Catalogs.FullText).O().IncludeProductCode Then Query &= vbNewLine & "			+ ' ' + isnull(SKLAD_Produkty.Kod_Zbozi,'') "
                If Ixleza.ERP.Config.Configuration(Of Ixleza.ERP.Config.[Global].Catalogs.FullText).O().IncludeTecDocCode Then Query &= vbNewLine & "			+ ' ' + isnull(SKLAD_Produkty.TecDoc_Kod,'') "
                Query &= vbNewLine & "			As  Nazev "
                Query &= vbNewLine & "FROM		SKLAD_Produkty With (nolock) "
                Query &= vbNewLine & "			LEFT JOIN "
                Query &= vbNewLine & "			SKLAD_CIS_Nazvy With (nolock) On SKLAD_CIS_Nazvy.ID= SKLAD_Produkty.ID_Nazev "

                Query &= vbNewLine & "WHERE		ID_Level=1 "
                ' The blank test looks at the default-language text only, so a row whose
                ' translated columns are empty still passes.
                Query &= vbNewLine & "			) DTBL WHERE RTrim(LTRIM(Nazev)) != '' "

                Return Query

            End Get

        End Property

#End Region

#Region "Rebuild"

        ''' <summary>
        ''' Builds the whole index into fresh temporary tables and swaps them in at the end, so
        ''' until the swap, searches keep using the old live tables. For each row and language,
        ''' every new word gets a catalog row with IsFull 1 whose IDFullItem is its own ID. Unless
        ''' Engine calls it a code, it also gets one IsFull 0 row per proper suffix pointing back to
        ''' it. Every word occurrence also adds a product-to-word binding. On cancel the temporary
        ''' tables are dropped and the live tables stay untouched; an exception is logged and
        ''' likewise skips the swap.
        ''' </summary>
        Private Sub RebuildIndex()

            Dim Text = String.Empty

            ' Batch size: when the running record-language count is a multiple of this value, the
            ' accumulated rows are bulk-copied to the server and the in-memory tables emptied,
            ' which bounds memory on large catalogs.
            Dim DivideBy As Integer = 50000

            ' Per language, maps each normalized word already seen in this run to the catalog ID
            ' of its full-word row, so repeated words reuse one ID instead of adding rows.
            Dim CatalogIndex As New SortedList(Of Languages, SortedList(Of String, Integer))

            ' Product-to-word bindings, flushed into the keyless staging table __FULLTEXT;
            ' duplicates are allowed there and removed in TransferIndex.
            Dim BndTbl As New DataTable

            BndTbl.Columns.Add("IDRecord", GetType(Integer))
            BndTbl.Columns.Add("IDFullText", GetType(Integer))

            ' Catalog rows for GLOBAL_FullTextCatalog_TEMP. DateCreated is not mapped by
            ' BulkInsertCatalog; the temp table declares a getdate() default for it.
            Dim CatTbl As New DataTable

            CatTbl.Columns.Add("ID", GetType(Integer))
            CatTbl.Columns.Add("IDLanguage", GetType(Integer))
            CatTbl.Columns.Add("IsFull", GetType(Integer))
            CatTbl.Columns.Add("IDFullItem", GetType(Integer))
            CatTbl.Columns.Add("TextNormal", GetType(String))

            CatTbl.Columns.Add("TextInverted", GetType(String))

            CatTbl.Columns.Add("DateCreated", GetType(Date))

            Dim NewRow As DataRow = Nothing

            Dim NormText = ""
            Dim InvertedText = ""
            Dim SubText = ""
            Dim InverSubText = ""
            Dim AlfaNumText = ""

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Dim Cnt As Integer = 0

                    Dim TotalCount As Integer = 0

                    ' Must run before any bulk copy: it recreates both temporary tables and
                    ' creates or empties __FULLTEXT.
                    TemporaryTablesCreate()

                    Dim fulltq As String = Me.FullRecordsTextQuery

                    Command.CommandTimeout = 600

                    ' Counting wraps the same query as a derived table, so the total refers to
                    ' exactly the rows that will be read.
                    Command.CommandText = "SELECT Count(*) FROM (" & fulltq & ") DTBL  "

                    TotalCount = Command.ScalarInt32()
                    ' Progress is counted per record and language, e.g. 2,000 products and 3
                    ' languages give a total of 6,000 steps.
                    TotalCount *= Engine.SupportedLanguages.Count
                    Dim dnb As Date = Date.Now
                    Command.CommandText = fulltq
                    ' Catalog IDs for this run, shared by all languages, so a word found in two
                    ' languages gets two distinct IDs. Suffix rows draw from it too: a new
                    ' four-letter non-code word advances it by 1 for the full word and by 3 for
                    ' its suffixes.
                    Dim Counter = 0
                    Do While Command.Read

                        If Me.RecordSleepTime > 0 Then Thread.Sleep(RecordSleepTime)

                        If Me.CancelPending Then

                            CancelRebuild()

                            Exit Sub

                        End If

                        For Each Lang In Me.Engine.SupportedLanguages

                            If Not CatalogIndex.ContainsKey(Lang) Then CatalogIndex.Add(Lang, New SortedList(Of String, Integer))

                            ' Continue Do skips the remaining languages of this record as well,
                            ' not just the current one.
                            If Command.Reader("Nazev", String.Empty).ToString.Length = 0 Then Continue Do

                            Dim Words As Array = Nothing

                            ' The default language reads the combined Nazev column; other
                            ' languages read their Nazev_<lang> column built by
                            ' FullRecordsTextQuery.
                            If Lang = Engine.DefaultLanguage Then

                                Words = Engine.PrepareKeyWords(Command.Reader("Nazev"))

                            Else

                                Words = Engine.PrepareKeyWords(Command.Reader("Nazev_" & Lang))

                            End If

                            If Words.Length = 0 Then Continue For


                            For Each txtword As String In Words

                                If txtword.Length = 0 Then Continue For

                                ' Místo pro detekci jazyka a variant znaků

                                Select Case New Ixleza.ERP.Culture.Language(Lang).Charset

                                    Case Charsets.Latin

                                        AlfaNumText = txtword.NxNormalize

                                    Case Charsets.Cyrilic


                                        AlfaNumText = txtword

                                End Select

                                NormText = AlfaNumText

                                ' The reversed word fills a second hash column: suffixes of the
                                ' reversed text are reversed prefixes of the word, so a word can
                                ' be matched by its beginning as well as by its end.
                                InvertedText = AlfaNumText.Reverse


                                Dim TestIDFullItemNew As Integer = -1

                                If CatalogIndex(Lang).ContainsKey(AlfaNumText) Then
                                    TestIDFullItemNew = CatalogIndex(Lang)(AlfaNumText)
                                Else

                                    Counter += 1
                                    TestIDFullItemNew = Counter

                                    CatalogIndex(Lang).Add(AlfaNumText, TestIDFullItemNew)

                                    NewRow = CatTbl.Rows.Add

                                    NewRow("ID") = TestIDFullItemNew
                                    NewRow("IDLanguage") = Lang
                                    NewRow("IsFull") = 1
                                    NewRow("IDFullItem") = TestIDFullItemNew
                                    ' Both texts are uppercased before hashing, so matching by
                                    ' hash ignores case; GetMD5UnicodeHash yields 32 hex
                                    ' characters, the width of the TextNormal and TextInverted
                                    ' columns.
                                    NewRow("TextNormal") = GetMD5UnicodeHash(NormText.ToUpper)
                                    NewRow("TextInverted") = GetMD5UnicodeHash(InvertedText.ToUpper)

                                    ' Code-like words get no suffix rows, so they are found only
                                    ' as whole words.
                                    If Not Engine.IsProbablyCode(AlfaNumText) Then

                                        ' Takes proper suffixes of decreasing length. For ABCD,
                                        ' inverted DCBA, Index 1 gives BCD and CBA, Index 2 gives
                                        ' CD and BA, and Index 3 gives D and A. Each suffix row
                                        ' has its own ID and points to the full word through
                                        ' IDFullItem.
                                        For Index As Integer = 1 To AlfaNumText.Length - 1

                                            Counter += 1

                                            SubText = NormText.Right((AlfaNumText.Length - Index))

                                            InverSubText = InvertedText.Right(AlfaNumText.Length - Index)


                                            NewRow = CatTbl.Rows.Add

                                            NewRow("ID") = Counter
                                            NewRow("IDLanguage") = Lang
                                            NewRow("IsFull") = 0
                                            NewRow("IDFullItem") = TestIDFullItemNew

                                            NewRow("TextNormal") = GetMD5UnicodeHash(SubText.ToUpper)
                                            NewRow("TextInverted") = GetMD5UnicodeHash(InverSubText.ToUpper)

                                        Next

                                    End If

                                End If

                                ' A binding is added for every occurrence, including words already
                                ' in CatalogIndex, so a product links to the full-word ID of each
                                ' of its words.
                                NewRow = BndTbl.Rows.Add

                                NewRow("IDRecord") = Command.Reader("ID")

                                NewRow("IDFullText") = TestIDFullItemNew

                            Next

                            ' Counted once per language after its words, and skipped when
                            ' PrepareKeyWords returns nothing.
                            Cnt += 1

                            If Cnt Mod 50 = 0 Then

                                Dim Pd = CInt(100 / TotalCount * Cnt)

                                ' Reported only every 50 steps to keep the callback cost low.
                                Me.ReportProgress(TotalCount, Cnt, "Rebuilding full-text catalog")


                            End If

                        Next

                        ' Checked once per record after all its languages, so a flush happens only
                        ' when the count sits on a multiple of DivideBy at that point; leftover
                        ' rows are flushed after the loop.
                        If Cnt Mod DivideBy = 0 Then

                            BulInsertIndex(BndTbl)
                            BulkInsertCatalog(CatTbl)

                        End If
                    Loop

                End Using

                ' Writes whatever rows the last partial batch still holds.
                BulInsertIndex(BndTbl)
                BulkInsertCatalog(CatTbl)

                ' The order matters. Bindings move into the temp index before the swap. The live
                ' nonclustered indexes are dropped before TemporaryTablesToPermanent drops and
                ' renames the tables, and Reindex then rebuilds the new live tables. TransferIndex
                ' has no handler of its own, so a failure there lands in the catch below before
                ' any swap.
                TransferIndex()
                IndexDrop()
                TemporaryTablesToPermanent()


                Reindex()

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            Finally

                ' Finally also runs after the cancel exit inside the loop, releasing the word
                ' dictionaries.
                CatalogIndex.Clear()

            End Try

        End Sub

        ''' <summary>
        ''' Drops both temporary tables; __FULLTEXT is left in place and is emptied by
        ''' TemporaryTablesCreate on the next rebuild.
        ''' </summary>
        Private Sub CancelRebuild()

            Me.TemporaryTablesClear()

        End Sub

        ''' <summary>
        ''' Bulk-copies the catalog batch into GLOBAL_FullTextCatalog_TEMP over a new connection and
        ''' then empties the DataTable, so the caller can keep filling the same table for the next
        ''' batch.
        ''' </summary>
        Private Sub BulkInsertCatalog(ByVal Table As DataTable)

            Using SBC As New SqlBulkCopy(New ElvaLia.SQLClient.SQLConnection().cn)

                SBC.ColumnMappings.Add("ID", "ID")
                SBC.ColumnMappings.Add("IDLanguage", "IDLanguage")
                SBC.ColumnMappings.Add("IsFull", "IsFull")
                SBC.ColumnMappings.Add("IDFullItem", "IDFullItem")
                SBC.ColumnMappings.Add("TextNormal", "TextNormal")
                SBC.ColumnMappings.Add("TextInverted", "TextInverted")

                SBC.DestinationTableName = "GLOBAL_FullTextCatalog_TEMP"

                SBC.WriteToServer(Table)

            End Using

            Table.Rows.Clear()

        End Sub

        ''' <summary>
        ''' Same pattern for bindings into __FULLTEXT, which has no key, so duplicate pairs from
        ''' repeated words are accepted here.
        ''' </summary>
        Private Sub BulInsertIndex(Table As DataTable)

            Using SBC As New SqlBulkCopy(New ElvaLia.SQLClient.SQLConnection().cn)

                SBC.ColumnMappings.Add("IDRecord", "IDRecord")
                SBC.ColumnMappings.Add("IDFullText", "IDFullText")

                SBC.DestinationTableName = "__FULLTEXT"

                SBC.WriteToServer(Table)

            End Using

            Table.Rows.Clear()

        End Sub

        ''' <summary>
        ''' Hashes the UTF-16 little-endian bytes of the text with MD5 and renders them as 32
        ''' uppercase hex characters. Tracking looks words up by comparing dbo.fn_Hash results
        ''' against these values, so both must produce the same string for the same text.
        ''' </summary>
        Private Function GetMD5UnicodeHash(Str As String) As String

            Using Service As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()

                Dim ByteString = Service.ComputeHash(System.Text.Encoding.Unicode.GetBytes(Str))

                Dim ByteStringHex As New StringBuilder

                For Bits As Integer = 0 To ByteString.Length - 1

                    ByteStringHex.Append(ByteString(Bits).ToString("X2"))

                Next

                Return ByteStringHex.ToString()

            End Using

        End Function

        ''' <summary>
        ''' Drops each temporary table only if it exists, so it can run even when a rebuild never
        ''' created them; errors are logged, not thrown.
        ''' </summary>
        Private Sub TemporaryTablesClear()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Dim SQL As String

                    SQL = " IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog_TEMP]') AND type in (N'U'))  BEGIN " & vbTab & "DROP TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP]  END "
                    Command.CommandText = SQL
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    SQL = " IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextIndex_TEMP]') AND type in (N'U'))  BEGIN " & vbTab & "DROP TABLE [dbo].[GLOBAL_FullTextIndex_TEMP]  END "
                    Command.CommandText = SQL
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)


                End Using

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' Drop-then-create guarantees empty tables with the expected schema; the IF NOT EXISTS
        ''' guard after the drop always passes. The temp index has a primary key on (IDRecord,
        ''' IDFullText), so duplicate bindings cannot go into it directly; they are staged in the
        ''' keyless __FULLTEXT first. Errors are only logged and the caller continues.
        ''' </summary>
        Private Sub TemporaryTablesCreate()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Dim SQL As String

                    SQL = " IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog_TEMP]') AND type in (N'U'))  BEGIN " & vbTab & "DROP TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP]  END " &
                    " IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog_TEMP]') AND type in (N'U')) " &
                    " BEGIN " &
                    " CREATE TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP]( " &
                    " " & vbTab & "[ID] [int] IDENTITY(1,1) NOT NULL, " &
                    " " & vbTab & "[IDLanguage] [int] NOT NULL, " &
                    " " & vbTab & "[IsFull] [int] NOT NULL, " &
                    " " & vbTab & "[IDFullItem] [int] NOT NULL, " &
                    " " & vbTab & "[TextNormal] [varchar](32) NOT NULL, " &
                    " " & vbTab & "[TextInverted] [varchar](32) NOT NULL, " &
                    " " & vbTab & "[DateCreated] [datetime] NOT NULL, " &
                    "  CONSTRAINT [PK_GLOBAL_FullTextCatalog_TEMP] PRIMARY KEY CLUSTERED " &
                    "  ( " &
                    " " & vbTab & "[ID] ASC " &
                    " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " &
                    " ) ON [PRIMARY] " &
                    " ALTER TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP] ADD  CONSTRAINT [DF_GLOBAL_FullTextCatalog_IDLanguage_TEMP]  DEFAULT ((-1)) FOR [IDLanguage] " &
                    " ALTER TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP] ADD  CONSTRAINT [DF_GLOBAL_FullTextCatalog_IsFull_TEMP]  DEFAULT ((0)) FOR [IsFull] " &
                    " ALTER TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP] ADD  CONSTRAINT [DF_GLOBAL_FullTextCatalog_IDFullItem_TEMP]  DEFAULT ((-1)) FOR [IDFullItem] " &
                    " ALTER TABLE [dbo].[GLOBAL_FullTextCatalog_TEMP] ADD  CONSTRAINT [DF_GLOBAL_FullTextCatalog_Date_TEMP]  DEFAULT (getdate()) FOR [DateCreated] " &
                    " END "

                    Command.CommandText = SQL
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    SQL = " IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextIndex_TEMP]') AND type in (N'U'))  BEGIN " & vbTab & "DROP TABLE [dbo].[GLOBAL_FullTextIndex_TEMP]  END " &
                    " IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextIndex_TEMP]') AND type in (N'U')) " &
                    " BEGIN " &
                    " CREATE TABLE [dbo].[GLOBAL_FullTextIndex_TEMP]( " &
                    " " & vbTab & "[IDRecord] [int] NOT NULL, " &
                    " " & vbTab & "[IDFullText] [int] NOT NULL, " &
                    " " & vbTab & "[Date] [datetime] NULL, " &
                    "  CONSTRAINT [PK_GLOBAL_FullTextIndex_TEMP] PRIMARY KEY CLUSTERED " &
                    "  ( " &
                    " " & vbTab & "[IDRecord] ASC, " &
                    " " & vbTab & "[IDFullText] ASC " &
                    " ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " &
                    " ) ON [PRIMARY] " &
                    " ALTER TABLE [dbo].[GLOBAL_FullTextIndex_TEMP] ADD  CONSTRAINT [DF_GLOBAL_FullTextIndex_Date_TEMP]  DEFAULT (getdate()) FOR [Date] " &
                    " END "

                    Command.CommandText = SQL
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    ' Created when missing, as after a completed rebuild has dropped it, and
                    ' otherwise truncated, as after a cancelled one.
                    SQL = "IF NOT EXISTS (SELECT id from sysobjects where name = '__FULLTEXT' and [Type]='U') " &
                        " BEGIN CREATE TABLE	__FULLTEXT 				(				IDRecord int NOT NULL , 				IDFullText int NOT NULL				) 				" &
                        " END	ELSE	BEGIN		TRUNCATE TABLE __FULLTEXT END	"
                    Command.CommandText = SQL
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)


                End Using

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' Swaps the temporary tables in. It drops each live table if present, then renames its
        ''' temp table and constraints to the live names, since constraint names must be unique and
        ''' a later TemporaryTablesCreate reuses the _TEMP names. Finally it drops __FULLTEXT.
        ''' Errors are logged.
        ''' </summary>
        Private Sub TemporaryTablesToPermanent()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 300

                    Command.CommandText = "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextIndex]') AND type in (N'U')) DROP TABLE [dbo].[GLOBAL_FullTextIndex] EXEC sp_rename GLOBAL_FullTextIndex_TEMP, GLOBAL_FullTextIndex EXEC sp_rename PK_GLOBAL_FullTextIndex_TEMP, PK_GLOBAL_FullTextIndex EXEC sp_rename DF_GLOBAL_FullTextIndex_Date_TEMP, DF_GLOBAL_FullTextIndex_Date " &
                        "IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog]') AND type in (N'U')) DROP TABLE [dbo].[GLOBAL_FullTextCatalog] EXEC sp_rename GLOBAL_FullTextCatalog_TEMP, GLOBAL_FullTextCatalog EXEC sp_rename PK_GLOBAL_FullTextCatalog_TEMP, PK_GLOBAL_FullTextCatalog EXEC sp_rename DF_GLOBAL_FullTextCatalog_Date_TEMP, DF_GLOBAL_FullTextCatalog_Date EXEC sp_rename DF_GLOBAL_FullTextCatalog_IDFullItem_TEMP, DF_GLOBAL_FullTextCatalog_IDFullItem EXEC sp_rename DF_GLOBAL_FullTextCatalog_IDLanguage_TEMP, DF_GLOBAL_FullTextCatalog_IDLanguage EXEC sp_rename DF_GLOBAL_FullTextCatalog_IsFull_TEMP, DF_GLOBAL_FullTextCatalog_IsFull "
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    Command.CommandText = "DROP TABLE __FULLTEXT "
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' Copies the distinct bindings from __FULLTEXT into the temp index; EXCEPT leaves out
        ''' pairs already there, so the primary key never sees a duplicate. Then it empties
        ''' __FULLTEXT. Exceptions are not caught here.
        ''' </summary>
        Private Sub TransferIndex()

            Using Command As New ElvaLia.SQLClient.SQLCommand

                Command.CommandText = "INSERT INTO		GLOBAL_FullTextIndex_TEMP " & "					( " & "					IDRecord, " & "					IDFullText " & "					) " & "SELECT DISTINCT	IDRecord, " & "					IDFullText " & "FROM				__FULLTEXT " & "					EXCEPT " & "SELECT DISTINCT	IDRecord, " & "					IDFullText " &
                    "FROM				GLOBAL_FullTextIndex_TEMP "

                ' The set operation covers every binding of the catalog, hence the long timeout;
                ' the truncate gets a short one.
                Command.CommandTimeout = 1500
                Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.NoCacheUse)

                Command.CommandText = "TRUNCATE TABLE __FULLTEXT "
                Command.CommandTimeout = 10

                Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.NoCacheUse)

            End Using

        End Sub

        ''' <summary>
        ''' Drops the two hash indexes on the live catalog and the IDFullText index on the live
        ''' index table, each only if present; errors are logged.
        ''' </summary>
        Public Sub IndexDrop()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Dim Query As String = ""

                    Query = "IF  EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog]') AND name = N'ix_GLOBAL_FullTextCatalog_Invert') " & vbNewLine
                    Query &= "DROP INDEX [ix_GLOBAL_FullTextCatalog_Invert] ON [dbo].[GLOBAL_FullTextCatalog] " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    Query = "IF  EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog]') AND name = N'ix_GLOBAL_FullTextCatalog_Normal') " & vbNewLine
                    Query &= "DROP INDEX [ix_GLOBAL_FullTextCatalog_Normal] ON [dbo].[GLOBAL_FullTextCatalog] " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)


                    Query = "IF  EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextIndex]') AND name = N'ix_GLOBAL_FullTextIndex') " & vbNewLine
                    Query &= "DROP INDEX [ix_GLOBAL_FullTextIndex] ON [dbo].[GLOBAL_FullTextIndex] " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)


                End Using

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' Recreates those indexes where missing. The catalog indexes lead with the hashed text,
        ''' language and IsFull and carry IDFullItem and ID, so a lookup by normal or inverted hash
        ''' yields the full-word ID from the index alone; the index-table index maps a word ID to
        ''' its product IDs.
        ''' </summary>
        Public Sub IndexCreate()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Dim Query As String = ""

                    Query = "IF NOT EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog]') AND name = N'ix_GLOBAL_FullTextCatalog_Invert') " & vbNewLine
                    Query &= "CREATE NONCLUSTERED INDEX [ix_GLOBAL_FullTextCatalog_Invert] ON [dbo].[GLOBAL_FullTextCatalog] " & vbNewLine
                    Query &= "( " & vbNewLine
                    Query &= vbTab & "[TextInverted] ASC, " & vbNewLine
                    Query &= vbTab & "[IDLanguage] ASC, " & vbNewLine
                    Query &= vbTab & "[IsFull] ASC " & vbNewLine
                    Query &= ") " & vbNewLine
                    Query &= "INCLUDE ( " & vbTab & "[IDFullItem], " & vbNewLine
                    Query &= vbTab & "[ID]) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    Query = "IF NOT EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextCatalog]') AND name = N'ix_GLOBAL_FullTextCatalog_Normal') " & vbNewLine
                    Query &= "CREATE NONCLUSTERED INDEX [ix_GLOBAL_FullTextCatalog_Normal] ON [dbo].[GLOBAL_FullTextCatalog] " & vbNewLine
                    Query &= "( " & vbNewLine
                    Query &= vbTab & "[TextNormal] ASC, " & vbNewLine
                    Query &= vbTab & "[IDLanguage] ASC, " & vbNewLine
                    Query &= vbTab & "[IsFull] ASC " & vbNewLine
                    Query &= ") " & vbNewLine
                    Query &= "INCLUDE ( " & vbTab & "[IDFullItem], " & vbNewLine
                    Query &= vbTab & "[ID]) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    Query = "IF NOT EXISTS (SELECT * FROM sys.indexes WHERE object_id = OBJECT_ID(N'[dbo].[GLOBAL_FullTextIndex]') AND name = N'ix_GLOBAL_FullTextIndex') " & vbNewLine
                    Query &= "CREATE NONCLUSTERED INDEX [ix_GLOBAL_FullTextIndex] ON [dbo].[GLOBAL_FullTextIndex] " & vbNewLine
                    Query &= "( " & vbNewLine
                    Query &= vbTab & "[IDFulltext] ASC " & vbNewLine
                    Query &= ") " & vbNewLine
                    Query &= "INCLUDE ( " & vbTab & "[IDRecord]) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' Drops the nonclustered indexes, rebuilds what remains of both live tables with DBCC
        ''' DBREINDEX, then recreates the nonclustered indexes once on the final data. An error in
        ''' the DBREINDEX commands is logged and skips IndexCreate.
        ''' </summary>
        Public Sub Reindex()

            Try

                IndexDrop()

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Dim Query As String = ""

                    Query = "DBCC DBREINDEX (GLOBAL_FullTextCatalog) " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                    Query = "DBCC DBREINDEX (GLOBAL_FullTextIndex) " & vbNewLine
                    Command.CommandText = Query
                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

                IndexCreate()

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

#End Region

#Region "Tracking"

        Private Class IndexItem

            Public ReadOnly Property IDCatalog As Integer = -1

            Public ReadOnly Property IDProduct As Integer = -1

            Public Sub New(ByVal IDProduct As Integer, ByVal IDCatalog As Integer)

                Me.IDProduct = IDProduct
                Me.IDCatalog = IDCatalog

            End Sub

        End Class

#Region "Change-tracking"

        ''' <summary>
        ''' The ID being processed by the private TrackChange; -1 means none. Set and reset only
        ''' under TrackLock.
        ''' </summary>
        Private AsyncTrackID As Integer = -1

        Private AsyncTrackType As RecordType = RecordType.CatalogueCard

        ''' <summary>
        ''' Serializes TrackChange calls, since they share AsyncTrackID and AsyncTrackType.
        ''' </summary>
        Private ReadOnly TrackLock As New Object

        ''' <summary>
        ''' Returns at once. The new thread passes the ID and type to TrackChange, and
        ''' TrackChange logs any error there.
        ''' </summary>
        Public Sub TrackChangeAsync(ByVal ID As Integer, ByVal Type As RecordType)

            ' A new thread per call; concurrent calls queue on TrackLock inside TrackChange.
            Dim CT As New Thread(New ThreadStart(Sub() Me.TrackChange(ID, Type)))

            CT.Start()

        End Sub


        ''' <summary>
        ''' Handles one change synchronously. It stores the ID and type for the private overload and
        ''' resets the ID to -1 afterwards, all under the lock. The private overload catches its own
        ''' errors, so the reset always runs.
        ''' </summary>
        Public Sub TrackChange(ByVal ID As Integer, ByVal Type As RecordType)

            SyncLock TrackLock

                AsyncTrackID = ID

                AsyncTrackType = Type

                TrackChange()

                AsyncTrackID = -1

            End SyncLock

        End Sub

        Private Sub TrackChange()

            ' Exits when no ID is pending.
            If AsyncTrackID = -1 Then Exit Sub

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 5

                    ' Appends to the query's trailing WHERE clause; the ID is matched against
                    ' product IDs. Only a level-1 product with non-blank text returns a row;
                    ' otherwise nothing changes and its queue entry stays.
                    Command.CommandText = Me.FullRecordsTextQuery & " AND ID=" & AsyncTrackID

                    ' Queue rows go first, then the old bindings, then the words are written
                    ' again; catalog words are never deleted here.
                    If Command.Read() Then

                        TrackerRemoveLogItem(Command.Reader("ID"), AsyncTrackType)
                        TrackerRemoveIndexItem(Command.Reader("ID"))
                        TrackerUpdateCatalog(Command.Reader("ID"), Command.Reader("Nazev"))

                    End If

                End Using

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' Reprocesses every queued product. One UNION query returns products queued directly
        ''' (IDType 1) and products whose name is queued (IDType 2), and UNION removes duplicate
        ''' rows. Each product's queue rows for its ID and its name ID are deleted before it is
        ''' rewritten, so a cancelled pass leaves the remaining entries for the next one. Errors are
        ''' logged and end the pass.
        ''' </summary>
        Private Sub TrackChanges()

            Try

                ' Removes log rows whose IDRecord is not a level-1 product ID, or for name rows
                ' (IDType 2) not a name used by a level-1 product, before they are counted.
                Me.MaintenanceRemoveLogInvalidItems()

                ' Counted after the cleanup, so invalid entries don't inflate the total. It counts
                ' queue rows, not products, so the final report below sets progress to complete
                ' directly.
                Dim TotalCount As Integer = Index.TrackedChanges

                Dim Cnt As Integer = 0

                Me.ReportProgress(TotalCount, 0, "Full-text tracking changes")

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 300

                    ' Both halves reuse FullRecordsTextQuery, so they return the same columns, as
                    ' UNION requires.
                    Command.CommandText = Me.FullRecordsTextQuery & " AND ID IN (SELECT distinct(IDRecord) FROM GLOBAL_FullTextChangeTrack with (nolock) WHERE IDType=1) UNION " & Me.FullRecordsTextQuery & " AND ID_Nazev IN (SELECT distinct(IDRecord) FROM GLOBAL_FullTextChangeTrack with (nolock)  WHERE IDType=2) "

                    Do While Command.Read()

                        TrackerRemoveLogItem(Command.Reader("ID"), RecordType.CatalogueCard)

                        TrackerRemoveLogItem(Command.Reader("ID_Nazev"), RecordType.Name)

                        TrackerRemoveIndexItem(Command.Reader("ID"))

                        ' Only the default-language Nazev text is written back; the per-language
                        ' columns are not used in tracking.
                        If Command.Reader("Nazev") IsNot DBNull.Value Then TrackerUpdateCatalog(Command.Reader("ID"), Command.Reader("Nazev"))

                        If Me.RecordSleepTime > 0 Then Thread.Sleep(RecordSleepTime)

                        Cnt += 1

                        If Cnt Mod 100 = 0 Then Me.ReportProgress(TotalCount, Cnt, "Full-text tracking changes")

                        ' Cancel is checked after each product is finished, so no product is left
                        ' half-processed.
                        If Me.CancelPending Then Exit Sub

                    Loop

                End Using

                Me.ReportProgress(TotalCount, TotalCount, "Full-text tracking changes")

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

        ''' <summary>
        ''' The ID_Nazev IS NOT NULL filter is needed because NOT IN against a list containing NULL
        ''' matches no rows, which would keep every name entry. Any type other than 2 is checked
        ''' against product IDs. Errors go up to TrackChanges, which logs them and ends the pass
        ''' before any product is read.
        ''' </summary>
        Private Sub MaintenanceRemoveLogInvalidItems()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Command.CommandText = "DELETE GLOBAL_FullTextChangeTrack WHERE (IDType<>2 AND IDRecord not in (SELECT ID FROM SKLAD_Produkty WHERE ID_Level=1)) OR (IDType=2 AND IDRecord not in (SELECT ID_Nazev FROM SKLAD_Produkty WHERE ID_Level=1 AND ID_Nazev IS NOT NULL))"

                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

            Catch ex As Exception

                Throw ex

            End Try

        End Sub

        ''' <summary>
        ''' Deletes every queue row for this ID and type, the enum entering the SQL as its value 1
        ''' or 2; errors go to the caller.
        ''' </summary>
        Private Sub TrackerRemoveLogItem(ByVal IDRecord As Integer, ByVal Type As RecordType)

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Command.CommandText = "DELETE GLOBAL_FullTextChangeTrack WHERE IDRecord = " & IDRecord & " AND IDType=" & Type

                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

            Catch ex As Exception

                Throw ex

            End Try

        End Sub

        ''' <summary>
        ''' Deletes all bindings of the product in the live index; the catalog words remain for
        ''' reuse.
        ''' </summary>
        Private Sub TrackerRemoveIndexItem(ByVal IDRecord As Integer)

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Command.CommandText = "DELETE GLOBAL_FullTextIndex WHERE IDRecord = " & IDRecord

                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

            Catch ex As Exception

                Throw ex

            End Try

        End Sub

        ''' <summary>
        ''' Deletes live catalog rows whose own ID occurs in no binding's IDFullText.
        ''' </summary>
        Private Sub MaintenanceRemoveBlindfoldCatalogItem()

            Try

                Using Command As New ElvaLia.SQLClient.SQLCommand

                    Command.CommandTimeout = 600

                    Command.CommandText = "DELETE GLOBAL_FullTextCatalog WHERE ID not in (SELECT IDFullText FROM GLOBAL_FullTextIndex with (nolock)) "

                    Command.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.CacheUsage.ClearCache)

                End Using

            Catch ex As Exception

                Throw ex

            End Try

        End Sub

        ''' <summary>
        ''' Writes a product's words straight into the live tables. Each word is looked up by the
        ''' hash of its uppercased normalized text among full-word rows (IsFull 1), and if found,
        ''' only a missing binding is added. Otherwise a new full-word row is inserted and bound to
        ''' the product, and suffix rows pointing to it are added as in RebuildIndex. IDLanguage is
        ''' not supplied, so the column default applies. Errors are logged; words already written
        ''' stay.
        ''' </summary>
        Private Sub TrackerUpdateCatalog(ByVal IDRecord As Integer, ByVal Text As String)

            Dim NormText = ""
            Dim InvertedText = ""
            Dim SubText = ""
            Dim InverSubText = ""
            Dim AlfaNumText = ""

            Try

                If Text.ToString.Length = 0 Then Exit Sub


                Dim Words As Array = Engine.PrepareKeyWords(Text)

                If Words.Length = 0 Then Exit Sub


                For Each txtword As String In Words

                    If txtword.Length = 0 Then Continue For

                    ' Místo pro detekci jazyka a variant znaků

                    Select Case Translator.ActiveLanguageInfo.Charset

                        Case Charsets.Latin

                            AlfaNumText = txtword.NxNormalize

                        Case Charsets.Cyrilic

                            AlfaNumText = txtword

                    End Select

                    NormText = AlfaNumText

                    InvertedText = AlfaNumText.Reverse


                    Dim TestIDFullItem As Integer = -1

                    Using Command As New ElvaLia.SQLClient.SQLCommand

                        ' Quotes are doubled so words with apostrophes stay valid SQL literals.
                        ' The lookup does not filter on IDLanguage, so a matching word of any
                        ' language is reused.
                        Command.CommandText = vbNewLine & " SELECT		ID FROM		GLOBAL_FullTextCatalog with (nolock) WHERE		TextNormal = dbo.fn_Hash('" & NormText.ToUpper.Replace("'", "''") & "')  AND 			IsFull = 1 "

                        ' A result of zero or less counts as not found and takes the insert
                        ' branch.
                        TestIDFullItem = Command.ScalarInt32(-1, 15)

                        If TestIDFullItem > 0 Then

                            Command.CommandText = "IF NOT EXISTS  (SELECT * FROM GLOBAL_FullTextIndex WHERE IDRecord=" & IDRecord & " AND IDFullText = " & TestIDFullItem & ") BEGIN 	INSERT INTO	GLOBAL_FullTextIndex (IDRecord, IDFullText) VALUES (" & IDRecord & ", " & TestIDFullItem & ") END "
                            Command.ExecuteNonQuery()

                        Else

                            ' The new row's IDFullItem is IDENT_CURRENT of the table; the ID read
                            ' back through @@IDENTITY is used for the binding and as IDFullItem of
                            ' the suffix rows.
                            Command.CommandText = vbNewLine & " INSERT INTO	GLOBAL_FullTextCatalog 				(				IsFull, 				IDFullItem, 				TextNormal, 				TextInverted 				) VALUES			( 				1, 				IDENT_CURRENT ('GLOBAL_FullTextCatalog') , 				dbo.fn_Hash('" & NormText.ToUpper.Replace("'", "''") & "'), 				dbo.fn_Hash('" & InvertedText.ToUpper.Replace("'", "''") & "') 				) SELECT			@@IDENTITY "
                            TestIDFullItem = Command.ScalarInt32(-1)

                            Command.CommandText = "IF NOT EXISTS (SELECT * FROM GLOBAL_FullTextIndex with (nolock) WHERE IDRecord=" & IDRecord & " AND IDFullText=" & TestIDFullItem & ") BEGIN		INSERT INTO GLOBAL_FullTextIndex (IDRecord, IDFullText) VALUES (" & IDRecord & ", " & TestIDFullItem & ") END	"

                            Command.ExecuteNonQuery()

                            ' Suffixes follow the same rule and ABCD example as in RebuildIndex,
                            ' but are hashed by dbo.fn_Hash on the server.
                            If Not Engine.IsProbablyCode(AlfaNumText) Then

                                For Index As Integer = 1 To AlfaNumText.Length - 1


                                    SubText = NormText.Right((AlfaNumText.Length - Index))

                                    InverSubText = InvertedText.Right(AlfaNumText.Length - Index)


                                    Command.CommandText = vbNewLine & " INSERT INTO	GLOBAL_FullTextCatalog 				(				IsFull, 				IDFullItem, 				TextNormal, 				TextInverted 				) VALUES			(				0, 				" & TestIDFullItem & ", 				dbo.fn_Hash('" & SubText.ToUpper.Replace("'", "''") & "'), 				dbo.fn_Hash('" & InverSubText.ToUpper.Replace("'", "''") & "') 				)				 "
                                    Command.ExecuteNonQuery()

                                Next

                            End If

                        End If

                    End Using


                Next

            Catch ex As Exception

                Logger.LogEx(ex, MethodBase.GetCurrentMethod())

            End Try

        End Sub

#End Region

#Region "Tracker and Index counters"

        ''' <summary>
        ''' Number of queued changes; unlike TrackedChanges, errors propagate to the caller.
        ''' </summary>
        Public ReadOnly Property ChangeTrackerCount As Integer

            Get

                Try

                    Using Command As New ElvaLia.SQLClient.SQLCommand

                        Command.CommandText = "SELECT Count(*) FROM GLOBAL_FullTextChangeTrack with (nolock) "

                        Return Command.ScalarInt32()

                    End Using

                Catch ex As Exception

                    Throw ex

                End Try

            End Get

        End Property

        ''' <summary>
        ''' Count of bindings in the live index; on error it logs and returns 0, so 0 can also mean
        ''' the query failed.
        ''' </summary>
        Public Shared ReadOnly Property IndexRecords As Integer

            Get

                Try

                    Using Command As New ElvaLia.SQLClient.SQLCommand

                        Command.CommandText = "select count(*) from GLOBAL_FullTextIndex with (nolock) "

                        Return Command.ScalarInt32()

                    End Using

                Catch ex As Exception

                    Logger.LogEx(ex, MethodBase.GetCurrentMethod())

                    Return 0

                End Try

            End Get

        End Property

        ''' <summary>
        ''' Same for live catalog rows, suffix rows included, with the same 0-on-error rule.
        ''' </summary>
        Public Shared ReadOnly Property CatalogRecords As Integer

            Get

                Try

                    Using Command As New ElvaLia.SQLClient.SQLCommand

                        Command.CommandText = "select count(*) from GLOBAL_FullTextCatalog with (nolock) "

                        Return Command.ScalarInt32()

                    End Using

                Catch ex As Exception

                    Logger.LogEx(ex, MethodBase.GetCurrentMethod())

                    Return 0

                End Try

            End Get

        End Property

        ''' <summary>
        ''' Same count as ChangeTrackerCount, but Shared and returning 0 on error; TrackChanges uses
        ''' it as its progress total.
        ''' </summary>
        Public Shared ReadOnly Property TrackedChanges As Integer

            Get

                Try

                    Using Command As New ElvaLia.SQLClient.SQLCommand

                        Command.CommandText = "select count(*) from GLOBAL_FullTextChangeTrack with (nolock) "

                        Return Command.ScalarInt32()

                    End Using

                Catch ex As Exception

                    Logger.LogEx(ex, MethodBase.GetCurrentMethod())

                    Return 0

                End Try

            End Get

        End Property

#End Region

#End Region

    End Class

End Namespace
