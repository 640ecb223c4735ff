' Reads, writes and deletes rows of GLOBAL_Databases, and provides SQL Server helpers for adding
' or deleting rows in any table, reading column metadata and index fragmentation, maintaining
' indexes and updating statistics. Every database call opens its own Ixleza.ElvaLia SQLCommand
' inside a Using block. Commands are built as text, with table, index and column names escaped
' inline. Index maintenance is a two-step flow: Table.GetIndexes reads the fragmentation of each
' index once, and TableIndex.Rebuild then uses those figures to choose REBUILD, REORGANIZE or
' nothing. Errors are handled per method: some log and return an empty or default result, some
' rethrow, and the Rebuild overloads return an error code.
Imports System.Reflection
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia

Namespace Database

    ''' <summary>
    ''' One GLOBAL_Databases record held in memory. An ID of -1 means the object was not loaded from
    ''' a row or created in one.
    ''' </summary>
    Public Class SecondaryDatabases
        Public ID As Integer = -1
        Public Name As String = ""
        Public Description As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ID As Integer, Name As String, Description As String)
            Me.ID = ID
            Me.Name = Name
            Me.Description = Description
        End Sub

        ''' <summary>
        ''' Inserts an empty GLOBAL_Databases row through Table.AddRow and returns an object holding
        ''' only the new ID. Name and Description stay empty in the database until Save is called on
        ''' the returned object.
        ''' </summary>
        Public Shared Function CreateNewRecord() As SecondaryDatabases
            Dim Database As New SecondaryDatabases
            Database.ID = CInt(Table.AddRow("GLOBAL_Databases"))
            Return Database
        End Function

        ''' <summary>
        ''' Asks for a list filtered to DatabaseID, so the dictionary holds at most that one entry.
        ''' A missing row, a failed query or an exception all give a default object whose ID is -1.
        ''' </summary>
        Public Shared Function GetSecondaryDatabase(DatabaseID As Object) As SecondaryDatabases
            Try
                Dim Databases As Dictionary(Of Integer, SecondaryDatabases) = GetSecondaryDatabasesList(DatabaseID)
                If Databases.ContainsKey(DatabaseID) Then Return Databases(DatabaseID)
                Return New SecondaryDatabases

            Catch ex As Exception
                Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
                Return New SecondaryDatabases
            End Try
        End Function

        ''' <summary>
        ''' Returns the records keyed by ID. The default of -1 returns every row, and any value from
        ''' 0 upward returns at most one row. On any exception the error is logged and an empty
        ''' dictionary is returned, so a failed query looks the same as a table with no rows.
        ''' </summary>
        Public Shared Function GetSecondaryDatabasesList(Optional FilteredDatabaseID As Integer = -1) As Dictionary(Of Integer, SecondaryDatabases)
            Try
                Dim ResultingSecondaryDatabases As New Dictionary(Of Integer, SecondaryDatabases)

                Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    SQLCommand.CommandText = GetSecondaryDatabasesListSQLString(FilteredDatabaseID)
                    Do While SQLCommand.Read
                        ' Add throws if the same ID is read twice. That exception lands in the
                        ' Catch, and the whole result is then empty.
                        ResultingSecondaryDatabases.Add(SQLCommand.ReadInt32("ID"), New SecondaryDatabases(SQLCommand.ReadInt32("ID"), SQLCommand.ReadString("Name"), SQLCommand.ReadString("Description")))
                    Loop
                End Using

                Return ResultingSecondaryDatabases

            Catch ex As Exception
                Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
                Return New Dictionary(Of Integer, SecondaryDatabases)
            End Try
        End Function

        ''' <summary>
        ''' Builds the SELECT for GetSecondaryDatabasesList. For example, a filter of 7 appends
        ''' "WHERE ID = 7", while -1 or any other negative value leaves the query unfiltered.
        ''' </summary>
        Public Shared Function GetSecondaryDatabasesListSQLString(Optional FilteredDatabaseID As Integer = -1) As String
            Dim Query As New Query
            Query.Append("	SELECT		ID, ")
            Query.Append("				Name, ")
            Query.Append("				Description ")
            Query.Append("	FROM		GLOBAL_Databases	with (nolock) ")
            If FilteredDatabaseID >= 0 Then Query.Append("	WHERE	ID = " & FilteredDatabaseID & "	")
            Return Query.Text
        End Function

        Public Sub Save()
            Save(Me)
        End Sub

        ''' <summary>
        ''' Name and Description are sent as NVarChar parameters, and the row is matched by ID. An
        ''' object still holding ID -1 matches no row, so nothing is updated and no error is raised.
        ''' </summary>
        Public Shared Sub Save(Database As SecondaryDatabases)
            Try
                Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Dim Query As New Query
                    Query.Append("	UPDATE		GLOBAL_Databases ")
                    Query.Append("	SET			Name = " & SQLCommand.AddParameter("Name", SqlDbType.NVarChar, Database.Name) & ", ")
                    Query.Append("				Description = " & SQLCommand.AddParameter("Description", SqlDbType.NVarChar, Database.Description) & " ")
                    Query.Append("	WHERE		ID = " & Database.ID)

                    SQLCommand.CommandText = Query.Text
                    SQLCommand.ExecuteNonQuery(3)
                End Using

            Catch ex As Exception
                ' Failures are logged and then rethrown, so callers know the update did not
                ' happen.
                Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
                Throw

            End Try
        End Sub

        ''' <summary>
        ''' Wraps a single ID in a one-item list so that both overloads share the same DELETE.
        ''' </summary>
        Public Shared Function Delete(DatabaseID As Integer) As Boolean
            Return Delete(New List(Of Integer) From {DatabaseID})
        End Function

        ''' <summary>
        ''' Deletes all given IDs in one statement and reports success as a Boolean instead of
        ''' throwing. For example, IDs 3, 5 and 9 give "WHERE ID IN (3,5,9)". An empty list gives
        ''' "IN ()", which the server rejects, so the method logs the error and returns False.
        ''' </summary>
        Public Shared Function Delete(DatabaseIDs As List(Of Integer)) As Boolean
            Try
                Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    SQLCommand.CommandText = "DELETE GLOBAL_Databases WHERE ID IN (" & String.Join(",", DatabaseIDs) & ")"
                    SQLCommand.ExecuteNonQuery()
                End Using

                Return True

            Catch ex As Exception
                Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
                Return False

            End Try
        End Function

    End Class

    ''' <summary>
    ''' Holds four text fragments of a query: preselection, declarations, selection and ORDER BY.
    ''' The class only stores them and does not combine them.
    ''' </summary>
    Public Class SQLQuery
        Public Property PreselectionPart As String = ""
        Public Property DeclarePart As String = ""

        Public Property SelectionPart As String = ""

        Public Property OrderByPart As String = ""

        Public Sub New()
        End Sub

        Public Sub New(preselectionPart As String, declarePart As String, selectionPart As String, orderByPart As String)
            Me.PreselectionPart = preselectionPart
            Me.DeclarePart = declarePart
            Me.SelectionPart = selectionPart
            Me.OrderByPart = orderByPart
        End Sub

    End Class


    ''' <summary>
    ''' Shared helpers that work on any table by name. Names are escaped inline: single quotes are
    ''' doubled inside string literals, and closing brackets are doubled inside [bracketed]
    ''' identifiers.
    ''' </summary>
    Public Class Table

        ''' <summary>
        ''' Vrací identifikátor nadřazené tabulky
        ''' </summary>
        Public Shared ReadOnly Property Parent(Type As Tables) As Tables
            Get
                ' The first match wins. Each check looks for the parent's enum name followed by an
                ' underscore anywhere in the value's name. For example, a value named DOKLADY plus
                ' "_" plus more text yields DOKLADY, while DOKLADY itself yields _NA.
                If Type.ToString.Contains(Tables.AUTOMAT.ToString & "_") Then Return Tables.AUTOMAT
                If Type.ToString.Contains(Tables.BANKA_Prikazy.ToString & "_") Then Return Tables.BANKA_Prikazy
                If Type.ToString.Contains(Tables.BANKA_Vypisy.ToString & "_") Then Return Tables.BANKA_Vypisy
                If Type.ToString.Contains(Tables.BANKA_Prikazy.ToString & "_") Then Return Tables.BANKA_Prikazy
                If Type.ToString.Contains(Tables.MAJETEK.ToString & "_") Then Return Tables.MAJETEK
                If Type.ToString.Contains(Tables.PROJECT.ToString & "_") Then Return Tables.PROJECT
                If Type.ToString.Contains(Tables.PROVOZOVNY.ToString & "_") Then Return Tables.PROVOZOVNY
                If Type.ToString.Contains(Tables.REKLAMACE.ToString & "_") Then Return Tables.REKLAMACE
                If Type.ToString.Contains(Tables.SKLAD_Produkty.ToString & "_") Then Return Tables.SKLAD_Produkty
                If Type.ToString.Contains(Tables.SYSTEM_Kontakty.ToString & "_") Then Return Tables.SYSTEM_Kontakty

                If Type.ToString.Contains(Tables.DOKLADY.ToString & "_") Then Return Tables.DOKLADY
                If Type.ToString.Contains(Tables.OBJEDNAVKY.ToString & "_") Then Return Tables.OBJEDNAVKY
                If Type.ToString.Contains(Tables.UZIVATELE.ToString & "_") Then Return Tables.UZIVATELE
                If Type.ToString.Contains(Tables.VRACENKY.ToString & "_") Then Return Tables.VRACENKY

                ' Reached when no parent prefix is found, including when the value is itself one
                ' of the parents listed above.
                Return Tables._NA
            End Get
        End Property

        ''' <summary>Metoda na přidání nového prázdného prvku a vrací ID</summary>
        ''' <param name="Table">Název tabulky</param>
        Public Shared Function AddRow(Table As String) As Long
            ' Serializable isolation holds range locks on the Max(ID) read until the insert ends.
            ' This stops two concurrent callers from computing the same next ID for tables that
            ' have no identity column.
            Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand(IsolationLevel.Serializable)
                Try
                    Dim SQLString As String = vbCrLf &
                                                 "DECLARE @IndentON int = (SELECT CASE WHEN isnull((SELECT count(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' and COLUMNPROPERTY(object_id(TABLE_NAME), COLUMN_NAME, 'IsIdentity') = 1  and table_name='" & Replace(Table, "'", "''") & "'),0) > 0 THEN 1 ELSE 0 END ) " & vbCrLf &
                                                 "DECLARE @NewID TABLE (ID int)                      " & vbCrLf &
                                                 "                                                   " & vbCrLf &
                                                 " " & vbCrLf &
                                                 "                                                   " & vbCrLf &
                                                 "   IF @IndentON = 0                                " & vbCrLf &
                                                 "       BEGIN                                       " & vbCrLf &
                                                 "           INSERT INTO [" & Replace(Table, "]", "]]") & "] (ID) OUTPUT inserted.ID into @NewID SELECT (isnull((SELECT Max(ID) FROM [" & Replace(Table, "]", "]]") & "]),0) + 1) " & vbCrLf &
                                                 "       END                                         " & vbCrLf &
                                                 "   ELSE                                            " & vbCrLf &
                                                 "       BEGIN                                       " & vbCrLf &
                                                 "		    INSERT INTO [" & Replace(Table, "]", "]]") & "] OUTPUT	Inserted.ID into @NewID Default Values   " & vbCrLf &
                                                 "       END                                         " & vbCrLf &
                                                 "                                                   " & vbCrLf &
                                                 "SELECT isnull((SELECT TOP 1 ID FROM @NewID ),-1)   " & vbCrLf &
                                                 "   "


                    SQLCommand.CommandText = SQLString
                    SQLCommand.CommandTimeout = 1 'nastavení timeoutu
                    ' ExecuteScalar returns an Object, which is converted to Long on return. When
                    ' the identity path finds no identity column, it relies on the ID column
                    ' accepting an explicit value.
                    Return SQLCommand.ExecuteScalar(Retry:=10) 'Pokud selže, provede další pokusy

                Catch ex As Exception
                    Throw ex
                End Try
            End Using
        End Function

        ''' <summary>Smaže hotový řádek</summary>
        ''' <param name="TableName">Název tabulky</param>
        ''' <param name="RecordID">ID záznamu, který chceme smazat</param>
        Public Shared Function DeleteRow(TableName As String, RecordID As Integer) As Boolean
            Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                Try
                    SQLCommand.CommandText = "DELETE [" & Replace(TableName, "]", "]]") & "] where ID=" & RecordID
                    SQLCommand.CommandTimeout = 15
                    SQLCommand.ExecuteNonQuery(Retry:=2)

                    Return True

                Catch ex As Exception
                    Throw ex
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Lists every named index of the table with its fragmentation percentage, as sampled by
        ''' sys.dm_db_index_physical_stats. Errors are logged and not rethrown, so the list returned
        ''' may be partial or empty.
        ''' </summary>
        Public Shared Function GetIndexes(Table As String) As List(Of TableIndex)
            Dim Result As New List(Of TableIndex)

            Try
                Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand

                    ' The SAMPLED mode reads only part of the pages, trading accuracy for speed.
                    ' The outer query turns NULL names, types and percentages into '' and 0.00, so
                    ' rows always read cleanly.
                    SQLCommand.CommandText = " select		" &
                                                    " 	isnull(TableName,'') as TableName, " &
                                                    " 			isnull(IndexName,'') as IndexName, " &
                                                    " 			isnull(IndexType,'') as IndexType, " &
                                                    " 			isnull(avg_fragmentation_in_percent,0.00) as FragmentationPercent " &
                                                    " from	" &
                                                    "		(	" &
                                                    " 			SELECT	" &
                                                    " 					OBJECT_NAME(ind.OBJECT_ID) AS TableName,  " &
                                                    " 					ind.name AS IndexName, " &
                                                    " 					indexstats.index_type_desc AS IndexType, " &
                                                    " 					indexstats.avg_fragmentation_in_percent  " &
                                                    " 			FROM	sys.dm_db_index_physical_stats(DB_ID(), OBJECT_ID(N'" & Replace(Table, "'", "''") & "'), NULL, NULL, 'SAMPLED') indexstats  " &
                                                    " 					INNER JOIN " &
                                                    " 					sys.indexes ind  ON ind.object_id = indexstats.object_id AND ind.index_id = indexstats.index_id  " &
                                                    " 			WHERE	indexstats.avg_fragmentation_in_percent >= 0.00 	" &
                                                    " 			) DTBL	WHERE TableName = '" & Replace(Table, "'", "''") & "' "
                    ' Scanning index statistics can take minutes on large tables, which is why the
                    ' timeout here is 300 seconds instead of the short timeouts used elsewhere.
                    SQLCommand.CommandTimeout = 300

                    Do While SQLCommand.Read
                        ' A heap has no index name, so after the ISNULL above it arrives as an
                        ' empty string and is skipped.
                        If SQLCommand.Reader("IndexName", "").ToString.Trim <> "" Then
                            Dim NewIndex As New TableIndex(SQLCommand.Reader("IndexName", "").ToString.Trim,
                                                           SQLCommand.Reader("IndexType", "").ToString,
                                                           SQLCommand.Reader("FragmentationPercent", 0.0))
                            Result.Add(NewIndex)
                        End If
                    Loop
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, MethodInfo.GetCurrentMethod)

            End Try

            Return Result
        End Function

        Public Shared Function GetColumnInfo(TableName As String, ColumnName As String) As ColumnInfo
            ' The column name is added as a key before the query runs, so this lookup finds an
            ' entry even when the column does not exist. In that case the returned object has
            ' Exists = False.
            Return GetColumnsInfo(TableName, New List(Of String) From {ColumnName})(ColumnName)
        End Function

        ''' <summary>
        ''' Vrací sortnutý list objektů ColumnInfo pro zadané sloupce.
        ''' </summary>
        Public Shared Function GetColumnsInfo(TableName As String, ColumnsName As List(Of String)) As SortedList(Of String, ColumnInfo)
            ' Every requested name is seeded with a default ColumnInfo first, so names missing
            ' from the table come back with Exists = False rather than being left out. Names must
            ' be distinct, because SortedList.Add throws on a duplicate key.
            Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                Try
                    Dim Result As New SortedList(Of String, ColumnInfo)

                    Dim ColumnsNameList As String = ""
                    For Each ColumnName As String In ColumnsName
                        Result.Add(ColumnName, New ColumnInfo(ColumnName))
                        ' Builds a quoted IN list. For example, the names A and B'C become 'A',
                        ' 'B''C'.
                        ColumnsNameList = ColumnsNameList & If(ColumnsNameList.Length > 0, ", ", "") & "'" & Replace(ColumnName, "'", "''") & "'"
                    Next

                    SQLCommand.CommandText = "
	SELECT		sys.columns.name			ColumnName, 
				sys.types.Name				DataTypeName, 
				sys.columns.max_length		MaxLength, 
				sys.columns.precision		Precision, 
				sys.columns.scale			Scale, 
				sys.columns.is_nullable		IsNullable 
	FROM		sys.columns		with (nolock) 
	INNER JOIN	sys.types		with (nolock)	ON	sys.columns.user_type_id = sys.types.user_type_id 
	WHERE		sys.columns.object_id = OBJECT_ID('" & Replace(TableName, "'", "''") & "') 
			AND sys.columns.name IN (" & ColumnsNameList & ") 
	 "
                    ' Each returned row fills the entry whose key matches the column name in
                    ' sys.columns.
                    Do While SQLCommand.Read
                        Result(SQLCommand.Reader("ColumnName").ToString).Exists = True
                        Result(SQLCommand.Reader("ColumnName").ToString).DataTypeName = SQLCommand.Reader("DataTypeName").ToString.Trim
                        Result(SQLCommand.Reader("ColumnName").ToString).MaxLength = SQLCommand.Reader("MaxLength").ToString.ToInt32
                        Result(SQLCommand.Reader("ColumnName").ToString).Precision = SQLCommand.Reader("Precision").ToString.ToInt32
                        Result(SQLCommand.Reader("ColumnName").ToString).Scale = SQLCommand.Reader("Scale").ToString.ToInt32
                        Result(SQLCommand.Reader("ColumnName").ToString).IsNullable = SQLCommand.Reader("IsNullable").ToString.ToBoolean

                        Select Case Result(SQLCommand.Reader("ColumnName").ToString).DataTypeName
                            Case "nvarchar"
                                ' For nvarchar, sys.columns reports max_length in bytes at two
                                ' bytes per character. A value of 200 therefore becomes 100
                                ' characters.
                                Result(SQLCommand.Reader("ColumnName").ToString).MaxLength /= 2
                        End Select
                    Loop

                    Return Result

                Catch ex As Exception
                    ' After an error, every requested name is returned with default, non-existing
                    ' info, so callers always get one entry per name.
                    Logger.LogEx(ex, MethodInfo.GetCurrentMethod)

                    Dim Result As New SortedList(Of String, ColumnInfo)
                    For Each ColumnName As String In ColumnsName
                        Result.Add(ColumnName, New ColumnInfo(ColumnName))
                    Next

                    Return Result
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Metadata for one column. Exists becomes True only when GetColumnsInfo found the column
        ''' in sys.columns, and the other fields keep their defaults otherwise.
        ''' </summary>
        Public Class ColumnInfo
            Public Property Name As String = ""
            Public Property Exists As Boolean = False

            Public Property DataTypeName As String = ""
            Public Property MaxLength As Integer = 0
            Public Property Precision As Integer = 0
            Public Property Scale As Integer = 0
            Public Property IsNullable As Boolean = False

            Public Sub New(ColumnName As Object)
                Name = ColumnName
            End Sub
        End Class

    End Class

    ''' <summary>
    ''' One index of a table with the fragmentation percentage read by Table.GetIndexes. The
    ''' overloads below use those figures to decide on maintenance.
    ''' </summary>
    Public Class TableIndex
        Public Property IndexName As String = ""
        Public Property IndexType As String = ""
        Public Property IndexFragmentationPercent As Double = 0.0

        Public Sub New(IndexName As String, IndexType As String, IndexFragmentationPercent As Double)
            Me.IndexName = IndexName
            Me.IndexType = IndexType
            Me.IndexFragmentationPercent = IndexFragmentationPercent
        End Sub

        ''' <summary>
        ''' Processes every index using the fragmentation already read by GetIndexes. Result is
        ''' overwritten on each pass, so only the outcome of the last index processed is returned.
        ''' With no indexes, the default value of a new IndexRebuildResult is returned.
        ''' </summary>
        Public Shared Function Rebuild(Table As String, OnlyIfNecessary As Boolean) As IndexRebuildResult
            Dim Result As New IndexRebuildResult
            Dim Indexes As List(Of TableIndex) = Ixleza.ERP.Database.Table.GetIndexes(Table)
            For Each TableIndex As TableIndex In Indexes
                ' Only nonclustered indexes respect the caller's OnlyIfNecessary. Every other
                ' index type is always passed True, so it is rebuilt or reorganized only when the
                ' thresholds below are met.
                If TableIndex.IndexType = "NONCLUSTERED INDEX" Then
                    Result = Rebuild(Table, TableIndex.IndexName, OnlyIfNecessary, TableIndex.IndexFragmentationPercent)
                Else
                    Result = Rebuild(Table, TableIndex.IndexName, True, TableIndex.IndexFragmentationPercent)
                End If
            Next

            Return Result
        End Function

        ''' <summary>
        ''' Same thresholds as the overload that takes a percentage, but the fragmentation is read
        ''' live through the Fragmentation property. Any exception, including one rethrown by
        ''' Fragmentation, is turned into Err without logging.
        ''' </summary>
        Public Shared Function Rebuild(Table As String, Index As String, OnlyIfNecessary As Boolean) As IndexRebuildResult
            Try
                Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    If OnlyIfNecessary Then
                        If Fragmentation(Table, Index) >= 30.0 Then
                            SQLCommand.CommandText = "ALTER INDEX [" & Replace(Index, "]", "]]") & "] ON [" & Replace(Table, "]", "]]") & "] REBUILD WITH (FILLFACTOR = 80) "
                            SQLCommand.CommandTimeout = 900
                            SQLCommand.ExecuteNonQuery(Retry:=2)
                            Return IndexRebuildResult.Rebuild
                        ElseIf Fragmentation(Table, Index) >= 5.0 And Fragmentation(Table, Index) < 30.0 Then
                            SQLCommand.CommandText = "ALTER INDEX [" & Replace(Index, "]", "]]") & "] ON [" & Replace(Table, "]", "]]") & "] REORGANIZE "
                            SQLCommand.CommandTimeout = 900
                            SQLCommand.ExecuteNonQuery(Retry:=2)
                            Return IndexRebuildResult.Reorganize
                        Else
                            Return IndexRebuildResult.NoAction
                        End If
                    Else
                        SQLCommand.CommandText = "ALTER INDEX [" & Replace(Index, "]", "]]") & "] ON [" & Replace(Table, "]", "]]") & "] REBUILD WITH (FILLFACTOR = 80) "
                        SQLCommand.CommandTimeout = 900
                        SQLCommand.ExecuteNonQuery(Retry:=2)
                        Return IndexRebuildResult.Rebuild
                    End If
                End Using

            Catch ex As Exception
                Return IndexRebuildResult.Err
            End Try
        End Function

        ''' <summary>
        ''' Decides from the given percentage. At 30 or more, the index is rebuilt with FILLFACTOR
        ''' 80, which leaves 20% free space per page. From 5 up to 30 it is reorganized, and below 5
        ''' nothing is done. For example, 42.7 gives Rebuild, 12 gives Reorganize and 3 gives
        ''' NoAction. When OnlyIfNecessary is False, the index is always rebuilt.
        ''' </summary>
        Public Shared Function Rebuild(Table As String, Index As String, OnlyIfNecessary As Boolean, FragmentationPercent As Double) As IndexRebuildResult
            Try
                Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    If OnlyIfNecessary Then
                        If FragmentationPercent >= 30.0 Then
                            SQLCommand.CommandText = "ALTER INDEX [" & Replace(Index, "]", "]]") & "] ON [" & Replace(Table, "]", "]]") & "] REBUILD WITH (FILLFACTOR = 80) "
                            SQLCommand.CommandTimeout = 900
                            SQLCommand.ExecuteNonQuery(Retry:=2)
                            Return IndexRebuildResult.Rebuild
                        ElseIf (FragmentationPercent >= 5.0) And (FragmentationPercent < 30.0) Then
                            SQLCommand.CommandText = "ALTER INDEX [" & Replace(Index, "]", "]]") & "] ON [" & Replace(Table, "]", "]]") & "] REORGANIZE "
                            SQLCommand.CommandTimeout = 900
                            SQLCommand.ExecuteNonQuery(Retry:=2)
                            Return IndexRebuildResult.Reorganize
                        Else
                            Return IndexRebuildResult.NoAction
                        End If
                    Else
                        SQLCommand.CommandText = "ALTER INDEX [" & Replace(Index, "]", "]]") & "] ON [" & Replace(Table, "]", "]]") & "] REBUILD WITH (FILLFACTOR = 80) "
                        SQLCommand.CommandTimeout = 900
                        SQLCommand.ExecuteNonQuery(Retry:=2)
                        Return IndexRebuildResult.Rebuild
                    End If
                End Using

            Catch ex As Exception
                ' Failures are reported only through the Err result, not logged and not rethrown.
                Return IndexRebuildResult.Err
            End Try
        End Function

        ''' <summary>
        ''' Reads the sampled fragmentation of one named index on one table and returns the value
        ''' from the first row found. Failures are logged and rethrown, unlike in GetIndexes.
        ''' </summary>
        Public Shared ReadOnly Property Fragmentation(Table As String, Index As String) As Double
            Get
                Try
                    Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
                        ' Index names are not unique across tables. The OBJECT_ID argument limits
                        ' the statistics to the given table, so the name filter applies only
                        ' within it.
                        SQLCommand.CommandText = "SELECT		isnull(indexstats.avg_fragmentation_in_percent,0.00) as FragPercent " &
                                                "FROM		sys.dm_db_index_physical_stats (DB_ID(), " &
                                                " OBJECT_ID(N'" & Replace(Table, "'", "''") & "'), NULL, NULL, 'SAMPLED') AS indexstats " &
                                                "			INNER JOIN " &
                                                "			sys.indexes AS dbindexes ON dbindexes.[object_id] = indexstats.[object_id] AND indexstats.index_id = dbindexes.index_id " &
                                                "WHERE		indexstats.database_id = DB_ID() and " &
                                                "			dbindexes.name = '" & Replace(Index, "'", "''") & "' "
                        SQLCommand.CommandTimeout = 300
                        Return SQLCommand.ExecuteScalar(3)

                    End Using

                Catch ex As Exception
                    Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
                    Throw ex

                End Try
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Thin wrappers over Maintenance.Engine. Each call builds a new engine with a default
    ''' EngineConfiguration, so no state carries over between calls.
    ''' </summary>
    Public Class TableStatistic
        ''' <summary>
        ''' EnfforceAll chooses between the engine's enforced update and its update of only the
        ''' statistics the engine judges necessary. Options is passed through unchanged.
        ''' </summary>
        Public Shared Sub Update(Table As String, Options As UpdateStatisticsOptions, EnfforceAll As Boolean)
            Dim Engine As New Maintenance.Engine(New Maintenance.EngineConfiguration)
            If EnfforceAll Then
                Engine.StatisticsUpdateEnforced(Table, Options)
            Else
                Engine.StatisticsUpdateNecessary(Table, Options)
            End If
        End Sub

        ''' <summary>
        ''' Delegates clearing the table's statistics to a freshly built engine.
        ''' </summary>
        Public Shared Sub Clear(Table As String)
            Dim Engine As New Maintenance.Engine(New Maintenance.EngineConfiguration)
            Engine.StasticsClear(Table)
        End Sub
    End Class
End Namespace
