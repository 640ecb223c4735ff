Namespace SQLClient
    ''' <summary>
    ''' Kind of statement a caller names when it runs one; the kind does not change how it runs.
    ''' </summary>
    Public Enum eCommandTypes
        UPDATE = 1
    End Enum

    Public Enum RegularQueries
        NoLock = 1
    End Enum

    Public Enum ExecuteNonQueryOptions
        ''' <summary>
        ''' Runs without a transaction even when TransactionEnabled is set.
        ''' </summary>
        DontUserTransactions = 1
    End Enum

    Partial Public NotInheritable Class SQLCommand
        ''' <summary>
        ''' NoAnswer: the caller reads no result.
        ''' </summary>
        Public Enum exCommandType
            NoAnswer = 1
        End Enum
        Public Enum QueryReturnType
            NoValue = 1
        End Enum
        Public Enum QueryExecutionType
            NonQuery = 1
        End Enum
        Public Enum ExecuteType
            NonQuery = 1
            Scalar = 2
        End Enum
        Public Enum CacheUsage
            ClearCache = 1
            NoCacheUse = 2
        End Enum
        Public Enum DBType
            SysBase = 1
        End Enum
        Public Enum SQLCommandLogType
            nouzeSobota77daysAgoAfter730 = 1
        End Enum
        ''' <summary>
        ''' oneAllowed: the statement must change exactly one row; variable: any number.
        ''' </summary>
        Public Enum AffectedRecords
            oneAllowed = 1
            variable = 2
        End Enum
        ''' <summary>
        ''' DeffinitelyWriteInLog: the command goes to the SQL debugger log even when debugging is off.
        ''' </summary>
        Public Enum ExecutionOptions
            DeffinitelyWriteInLog = 1
        End Enum

        ''' <summary>
        ''' Runs the statement as ExecuteNonQuery() does; Kind only names the statement
        ''' (exCommandType, eCommandTypes, QueryReturnType, CacheUsage, RegularQueries, ...).
        ''' </summary>
        Public Function ExecuteNonQuery(Of TKind As Structure)(Kind As TKind) As Integer
            Return ExecuteNonQuery()
        End Function
        Public Function ExecuteScalar(Of TKind As Structure)(Kind As TKind) As Object
            Return ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery(Type As CommandType) As Integer
            _cm.CommandType = Type
            Return ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Runs on the given data source; the command keeps that source afterwards.
        ''' </summary>
        Public Function ExecuteNonQuery(Source As DataSourceType) As Integer
            UseSource(Source)
            Return ExecuteNonQuery()
        End Function
        Public Function ExecuteScalar(Source As DataSourceType) As Object
            UseSource(Source)
            Return ExecuteScalar()
        End Function
        Private Sub UseSource(Source As DataSourceType)
            If Source = _Source Then Return
            _Source = Source
            If Connection IsNot Nothing Then Connection.Dispose()
            Connection = New SQLConnection(Source)
        End Sub

        Public Function ExecuteNonQuery(Options As ExecuteNonQueryOptions) As Integer
            Dim WithTransaction = TransactionEnabled
            TransactionEnabled = False
            Try
                Return ExecuteNonQuery()
            Finally
                TransactionEnabled = WithTransaction
            End Try
        End Function

        Public Function ExecuteNonQuery(Options As ExecutionOptions) As Integer
            Dim msStart As Date = Date.Now
            Dim RowCount = ExecuteNonQuery()
            ' With debugging on, the execution has already been handed to the log.
            If Not Debugger.Enabled Then Ixleza.ElvaLia.SQLClient.Debugger.CommandHandler.HandleExecuteQuery(Me, Date.Now - msStart, Debugger.CallerMethod)
            Return RowCount
        End Function

        ''' <summary>
        ''' With oneAllowed the statement runs in its own transaction, which is committed only when
        ''' exactly one row changed; otherwise it is rolled back and a DataException is thrown.
        ''' </summary>
        Public Function ExecuteNonQuery(Records As AffectedRecords) As Integer
            If Records = AffectedRecords.variable Then Return ExecuteNonQuery()
            CheckConnection()
            Using tr = Connection.cn.BeginTransaction(TransactionIsolationLevel)
                _cm.Transaction = tr
                Dim RowCount = _cm.ExecuteNonQuery()
                If RowCount <> 1 Then
                    tr.Rollback()
                    Throw New DataException(RowCount & " records affected where one is allowed")
                End If
                tr.Commit()
                Return RowCount
            End Using
        End Function
        Public Async Function ExecuteNonQueryAsync(Records As AffectedRecords) As Task(Of Integer)
            If Records = AffectedRecords.variable Then Return Await ExecuteNonQueryAsync()
            Return ExecuteNonQuery(Records)
        End Function
    End Class
End Namespace

Namespace Data
    ''' <summary>
    ''' Kind of statement callers name when they run one; the kind does not change how it runs.
    ''' </summary>
    Public Enum CommandQueryType
        DELETE = 1
    End Enum
End Namespace
