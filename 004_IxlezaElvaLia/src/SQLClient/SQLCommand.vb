' Wraps a SqlClient command and a connection wrapper, adding retries, optional per-call
' transactions, typed scalar and column readers, DataTable loading, temp-table bulk inserts and
' timing reports. Most execution paths first run CheckConnection, which creates, replaces or
' reopens the connection. They then run the command and, when Debugger.Enabled is set, time the
' call and pass the duration to RaiseSQLEvent. Text set through CommandText may be rewritten and
' always closes the internal reader. That reader, opened lazily by Read or ReadAsync, serves the
' Reader indexer and Read* helpers until the text changes or Dispose runs. ExecuteScalarAsync,
' ExecuteReaderAsync and Cancel share the THR fields, and Bulk builds temp tables through this
' same command and connection.
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Microsoft.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Ixleza.ElvaLia.Culture
Imports System.Drawing
Imports System.Data.Common
Imports System.Threading
Namespace SQLClient

    Partial Public NotInheritable Class SQLCommand
        Implements IDisposable

        ''' <summary>
        ''' The single SqlCommand behind every execution method; the Connection setter rebinds its
        ''' connection, and Dispose disposes it.
        ''' </summary>
        Private _cm As New Microsoft.Data.SqlClient.SqlCommand
        ''' <summary>
        ''' For Internal Use Only
        ''' </summary>
        Public ReadOnly Property Debugger As New SQLCommandDebugInfo()
        ''' <summary>
        ''' For Internal Use Only
        ''' </summary>
        Public ReadOnly Property Source As DataSourceType = DataSourceType.Primary


        ''' <summary>
        ''' Backing field for Connection; the setter writes here and also rebinds _cm, so assign
        ''' through the property to keep both in step.
        ''' </summary>
        Private iConnection As SQLConnection = Nothing

        ''' <summary>
        ''' Run before executing: a missing or disposed wrapper is replaced by a new one for Source,
        ''' and an existing wrapper whose inner connection is not open is reopened in place rather
        ''' than replaced.
        ''' </summary>
        Protected Sub CheckConnection()
            If Connection Is Nothing Then
                Connection = New SQLConnection(Source)
            Else
                If Connection.Disposed = True Then
                    Connection = New SQLConnection(Source)
                Else
                    If Connection.cn.State <> ConnectionState.Open Then
                        Connection.cn.Open()
                    End If

                End If

            End If
        End Sub

        ''' <summary>
        ''' Setting this also points _cm at the wrapper's inner connection, so passing Nothing fails
        ''' on the .cn access.
        ''' </summary>
        Public Property Connection As SQLConnection
            Get
                Return iConnection
            End Get
            Set(BindedConnection As SQLConnection)
                iConnection = BindedConnection
                _cm.Connection = BindedConnection.cn
            End Set
        End Property
        Public Sub New()
            Me.New("", DataSourceType.Primary)
        End Sub
        ''' <summary>
        ''' Only ExecuteNonQuery, ExecuteNonQueryAsync and ExecuteScalar look at TransactionEnabled;
        ''' reader, table, list and ScalarAsync paths run without a transaction.
        ''' </summary>
        Public Sub New(Isolation As System.Data.IsolationLevel)
            Me.New("", DataSourceType.Primary)
            TransactionEnabled = True
            TransactionIsolationLevel = Isolation
        End Sub
        Public Sub New(cmdText As String)

            Me.New(cmdText, DataSourceType.Primary)

        End Sub
        Public Sub New(Source As DataSourceType)
            Me.New("", Source)
        End Sub
        ''' <summary>
        ''' Every other constructor ends up either here or in one of the connection-taking
        ''' overloads; this one builds its own connection for the given source.
        ''' </summary>
        Public Sub New(CommandText As String, Source As DataSourceType)
            Debugger.TraceCaller()
            Me.Source = Source
            Me.CommandText = CommandText
            ' Ten seconds, replacing SqlCommand's own default; each constructor sets it, and
            ' CommandTimeout can override it afterwards.
            _cm.CommandTimeout = 10
            If Connection Is Nothing Then Connection = New SQLConnection(Source)
        End Sub

        Public Sub New(Connection As SQLConnection)
            Me.New("", Connection)
        End Sub
        ''' <summary>
        ''' The command takes the supplied wrapper as its own, and Dispose later disposes it, so a
        ''' wrapper passed in here must not be shared with code that keeps using it afterwards.
        ''' </summary>
        Public Sub New(CommandText As String, Connection As SQLConnection)

            Debugger.TraceCaller()
            Me.Source = Source
            Me.CommandText = CommandText
            _cm.CommandTimeout = 10

            Me.Connection = Connection
        End Sub
        Public Sub New(Connection As Microsoft.Data.SqlClient.SqlConnection)
            Me.New("", Connection)
        End Sub
        Public Sub New(CommandText As String, Connection As Microsoft.Data.SqlClient.SqlConnection)

            Debugger.TraceCaller()
            Me.Source = Source
            Me.CommandText = CommandText
            _cm.CommandTimeout = 10
            ' The raw SqlConnection is wrapped in a new SQLConnection, which Dispose will also
            ' dispose.
            Me.Connection = New SQLConnection(Connection)
        End Sub
        Public Property CommandTimeout As Integer
            Get
                Return _cm.CommandTimeout
            End Get
            Set(Value As Integer)
                _cm.CommandTimeout = Value
            End Set
        End Property
        Public Property CommandText As String
            Get
                Return _cm.CommandText
            End Get
            Set(Text As String)
                ' RemoveComments applies only when UnicodeQueries is on; otherwise the text is
                ' stored exactly as given.
                If SQLConfiguration.UnicodeQueries = True Then
                    Dim qry As String = Text
                    If SQLConfiguration.RemoveComments = True Then
                        qry = Utils.Strings.RemoveComments(Text)

                    End If
                    ' Comments are stripped first, because an apostrophe inside a comment would
                    ' shift the odd/even quote pairing that UnicodeQuery relies on.
                    qry = UnicodeQuery(qry)
                    _cm.CommandText = qry
                Else
                    _cm.CommandText = Text
                End If

                ' Any reader left open by Read belongs to the old text, so it is cancelled and
                ' disposed and the next Read executes the new text.
                ReaderClose()
            End Set
        End Property
        Public ReadOnly Property Transaction As SqlTransaction
            Get
                Return _cm.Transaction
            End Get
        End Property

        ''' <summary>
        ''' Tears down in order: the empty CommandText assignment closes the internal reader, the
        ''' temp-table collection is emptied, then the connection wrapper (even one passed into a
        ''' constructor) and the command are disposed.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            CommandText = String.Empty
            ReaderClose()
            Bulk.Dispose()
            If Connection IsNot Nothing Then Connection.Dispose()
            If Not _cm Is Nothing Then _cm.Dispose()


        End Sub

        ''' <summary>
        ''' When True, ExecuteNonQuery starts its own transaction unless _cm already carries one,
        ''' and ExecuteScalar always wraps the call in a new one.
        ''' </summary>
        Public Property TransactionEnabled As Boolean = False

        Public Property TransactionIsolationLevel As System.Data.IsolationLevel = IsolationLevel.ReadUncommitted

        ''' <summary>
        ''' Set at the start of each execution path and cleared in its Finally; it is a plain field
        ''' with no locking.
        ''' </summary>
        Private iIsExecuting As Boolean = False
        Public ReadOnly Property IsExecuting As Boolean
            Get
                Return iIsExecuting
            End Get

        End Property

        Public Function ExecuteNonQuery() As Integer
            Return ExecuteNonQuery(3)
        End Function
        ''' <summary>
        ''' Retry is the total number of tries: ExecuteNonQuery(3) executes at most three times, and
        ''' the parameterless overload uses 3.
        ''' </summary>
        Public Function ExecuteNonQuery(Retry As Integer) As Integer
            Return ExecuteNonQuery(Retry, 1)
        End Function
        ''' <summary>
        ''' Recursive retry: a failure on try 1 of 3 calls back with Attempt 2, then 3, and the
        ''' failure on try 3 is rethrown. Each retry runs CheckConnection again, so a dropped
        ''' connection is reopened before the next try.
        ''' </summary>
        Protected Function ExecuteNonQuery(Attempts As Integer, Attempt As Integer) As Integer
            iIsExecuting = True
            Dim rowCount As Integer = -1
            Dim tr As SqlTransaction = Nothing
            Try
                CheckConnection()

                If TransactionEnabled = True Then
                    ' A transaction already attached to _cm is used but not committed, rolled back
                    ' or disposed here; only one begun by this call is.
                    If _cm.Transaction Is Nothing Then
                        tr = _cm.Connection.BeginTransaction(TransactionIsolationLevel)
                        _cm.Transaction = tr
                    End If

                End If
                ' Duration comes from the Date.Now tick difference and covers only the execute
                ' call.
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    rowCount = _cm.ExecuteNonQuery()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    rowCount = _cm.ExecuteNonQuery()
                End If
                ' Commits only the transaction this call began, after the rows were affected;
                ' rowCount is the value reported by SqlClient.
                If tr IsNot Nothing Then tr.Commit()

                Return rowCount
            Catch ex As Exception
                ' The failed try is rolled back before the retry begins its own transaction, so
                ' partial work from one try never reaches the next.
                If tr IsNot Nothing Then tr.Rollback()

                If Attempt < Attempts Then
                    Return ExecuteNonQuery(Attempts, Attempt + 1)
                Else
                    Throw ex
                End If
            Finally
                iIsExecuting = False
                ' Runs after a nested retry has already returned, so each level disposes only the
                ' transaction it created itself.
                If tr IsNot Nothing Then tr.Dispose()

            End Try
        End Function

        Public Function ExecByte() As Byte()
            Return DirectCast(ExecuteScalar(3), Byte())
        End Function
        Public Function ScalarDate() As Date
            Return ScalarDate(Nothing)
        End Function
        ''' <summary>
        ''' The parameterless overload passes Nothing, which for Date is Date.MinValue; a NULL or an
        ''' empty result returns the default.
        ''' </summary>
        Public Function ScalarDate(DefaultValue As Date) As Date
            Dim obj As Object = ExecuteScalar(5)
            If obj Is DBNull.Value Then Return DefaultValue
            Return DirectCast(obj, Date)
        End Function
        Public Function ScalarString() As String
            Return ScalarString("")
        End Function
        Public Function ScalarString(DefaultValue As String) As String
            Dim obj As Object = ExecuteScalar(5)
            If obj Is DBNull.Value Then Return DefaultValue
            Return obj.ToString
        End Function
        ''' <summary>
        ''' NULL becomes -1 through ScalarInt32 and is then cast to the enum; Boolean results become
        ''' 1 or 0 first.
        ''' </summary>
        Public Function ScalarEnum(Of Enumeration)() As Enumeration
            Dim obj As Object = ScalarInt32(-1)
            Return DirectCast(obj, Enumeration)
        End Function
        ''' <summary>
        ''' Unlike the parameterless overload, the raw scalar is cast directly, so its boxed type
        ''' must be one the enum can be unboxed from.
        ''' </summary>
        Public Function ScalarEnum(Of Enumeration)(DefaultValue As Enumeration) As Enumeration
            Dim obj As Object = ExecuteScalar(5)
            If obj Is DBNull.Value Then Return DefaultValue
            Return DirectCast(obj, Enumeration)
        End Function
        Public Function ScalarInt32() As Integer
            Return ScalarInt32(0)
        End Function
        Public Function ScalarInt32(DefaultValue As Integer) As Integer
            Return ScalarInt32(DefaultValue, 3)
        End Function
        ''' <summary>
        ''' Bit columns arrive as Boolean and map to 1 or 0; anything else goes through its string
        ''' form and ToInt32. Attempts is passed to ExecuteScalar, whose retry rule allows one try
        ''' more than the number given.
        ''' </summary>
        Public Function ScalarInt32(DefaultValue As Integer, Attempts As Integer) As Integer
            Dim obj As Object = ExecuteScalar(Attempts)
            If obj Is DBNull.Value Then Return DefaultValue
            If obj.GetType Is GetType(Boolean) = True Then
                If CBool(obj) = True Then
                    Return 1
                Else
                    Return 0
                End If

            Else
                Return obj.ToString.ToInt32

            End If

        End Function
        Public Function ExecInt64() As Long
            Return ExecInt64(0)
        End Function
        Public Function ExecInt64(DefaultValue As Long) As Long
            Return ExecInt64(DefaultValue, 3)
        End Function
        ''' <summary>
        ''' DirectCast unboxes only an exact Long, so the query must yield a bigint; an int column
        ''' raises InvalidCastException.
        ''' </summary>
        Public Function ExecInt64(DefaultValue As Long, Attempts As Integer) As Long
            Dim obj As Object = ExecuteScalar(Attempts)
            If obj Is DBNull.Value Then Return DefaultValue
            Return DirectCast(obj, Long)
        End Function
        Public Function ScalarDouble() As Double
            Return ScalarDouble(0)
        End Function
        Public Function ScalarDouble(DefaultValue As Double) As Double
            Dim obj As Object = ExecuteScalar(5)
            If obj Is DBNull.Value Then Return DefaultValue
            Return obj.ToString.ToDouble(DefaultValue)
        End Function

        ''' <summary>
        ''' True only when the scalar converts to exactly 1: bit True gives 1, while NULL gives the
        ''' default 0 and a value of 2 gives False.
        ''' </summary>
        Public Function ScalarBoolean() As Boolean
            Return ScalarInt32(0) = 1
        End Function
        ''' <summary>
        ''' Execute query and retrieve a specified type of data from it.
        ''' </summary>
        ''' <typeparam name="T">Type of value expected from the query.</typeparam>
        ''' <param name="DefaultReturnValue">Default value to return if data is null or is DBValue</param>
        ''' <returns>Value from executed query.</returns>
        Public Function ExecuteScalarWithDefaultValue(Of T)(DefaultReturnValue As T) As T
            ' Unlike the Scalar* helpers, this also treats Nothing as missing, though
            ' ExecuteScalar already maps Nothing to DBNull.
            Dim rValue As T = DefaultReturnValue
            Dim obj As Object = ExecuteScalar(3, 1)
            If obj IsNot Nothing AndAlso obj IsNot DBNull.Value Then
                rValue = CType(obj, T)
            End If
            Return rValue
        End Function

        Public Function ExecuteScalar(Retry As Integer) As Object
            Return ExecuteScalar(Retry, 1)
        End Function
        Public Function ExecuteScalar() As Object
            Return ExecuteScalar(3, 1)
        End Function
        ''' <summary>
        ''' Retries while Attempt &lt;= Attempts, so ExecuteScalar(3) can execute four times: tries
        ''' 1, 2 and 3 each recurse, and only the failure on try 4 is rethrown.
        ''' </summary>
        Protected Function ExecuteScalar(Attempts As Integer, Attempt As Integer) As Object
            iIsExecuting = True
            Try
                CheckConnection()
                ' With transactions on, the whole call, including its retries, which come back
                ' through this method, goes through ExecuteScalarTransaction.
                If TransactionEnabled = True Then Return ExecuteScalarTransaction(Attempts, Attempt)

                Dim obj As Object = Nothing
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    obj = _cm.ExecuteScalar()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    obj = _cm.ExecuteScalar()
                End If
                ' SqlClient returns Nothing when the query yields no rows; mapping it to DBNull
                ' lets callers test for one marker that covers both no row and NULL.
                If obj Is Nothing Then Return DBNull.Value
                Return obj

            Catch ex As Exception
                If Attempt <= Attempts Then
                    Return ExecuteScalar(Attempts, Attempt + 1)
                Else
                    Throw ex
                End If
            Finally
                iIsExecuting = False

            End Try
        End Function
        ''' <summary>
        ''' Always begins a fresh transaction on the wrapper's connection and attaches it to _cm,
        ''' replacing any transaction already set there.
        ''' </summary>
        Protected Function ExecuteScalarTransaction(Attempts As Integer, Attempt As Integer) As Object

            ' The Using block disposes the transaction on every exit, including after a retry made
            ' from inside the Catch.
            Using tr As SqlTransaction = Connection.cn.BeginTransaction(TransactionIsolationLevel)
                Try
                    _cm.Transaction = tr
                    Dim obj As Object = Nothing
                    If Debugger.Enabled = True Then
                        Dim msStart As Date = Date.Now
                        obj = _cm.ExecuteScalar()
                        tr.Commit()
                        Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                        RaiseSQLEvent(t)
                    Else
                        obj = _cm.ExecuteScalar()
                        tr.Commit()
                    End If

                    If obj Is Nothing Then Return DBNull.Value
                    Return obj

                Catch ex As Exception
                    ' The failed try is rolled back before retrying; the retry re-enters
                    ' ExecuteScalar, which opens a new transaction for it.
                    tr.Rollback()
                    If Attempt <= Attempts Then
                        Return ExecuteScalar(Attempts, Attempt + 1)
                    Else
                        Throw ex
                    End If
                End Try
            End Using

        End Function

        ''' <summary>
        ''' THR and its companions are shared by ExecuteScalarAsync, ExecuteReaderAsync and Cancel,
        ''' so only one threaded call per command can be tracked at a time.
        ''' </summary>
        Private THR As Thread
        Private THRException As Exception = Nothing
        Private THRCanceled As Boolean = False
        Private ExecuteScalarResult As Object = Nothing
        ''' <summary>
        ''' Runs on a separate thread, but the caller still blocks until the worker finishes.
        ''' The worker exists so that Cancel can stop the query.
        ''' </summary>
        Public Function ExecuteScalarAsync() As Object

            Try
                THR = New Thread(AddressOf ExecuteScalarInternal)
                THR.Start()
                THR.Join()
                ' An exception from the worker is recorded in THRException and rethrown here on
                ' the calling thread after Join; a cancelled worker records none.
                If THRException IsNot Nothing Then Throw THRException

                Return ExecuteScalarResult

            Catch ex As Exception
                Throw ex
            Finally
                iIsExecuting = False
                THRCanceled = False
                THRException = Nothing
            End Try
        End Function
        ''' <summary>
        ''' Worker body: no retry, no transaction, and no Nothing-to-DBNull mapping, so the caller
        ''' can receive Nothing for an empty result.
        ''' </summary>
        Private Sub ExecuteScalarInternal()
            iIsExecuting = True
            Try
                CheckConnection()
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    ExecuteScalarResult = _cm.ExecuteScalar()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    ExecuteScalarResult = _cm.ExecuteScalar()
                End If
            Catch ex As Exception
                ' After Cancel, the resulting SqlException is swallowed so the blocked caller
                ' returns without an error.
                If Not THRCanceled Then
                    THRException = ex
                End If

            Finally
                iIsExecuting = False
                THRCanceled = False
            End Try
        End Sub


        Public Function Read() As Boolean
            Return Read(1)
        End Function
        ''' <summary>
        ''' Read() starts at Attempt 1 and retries while Attempt &lt;= 5, giving up to six tries
        ''' before rethrowing.
        ''' </summary>
        Protected Function Read(Attempt As Integer) As Boolean
            Try
                CheckConnection()
                ' The reader is opened only on the first Read and reused afterwards, so each later
                ' call advances the same result set until CommandText changes or Dispose runs.
                If DataReader Is Nothing Then DataReader = ExecuteReader()
                Return DataReader.Read
            Catch ex As Exception
                If Attempt <= 5 Then
                    Return Read(Attempt + 1)
                Else
                    Throw ex
                End If

            End Try
        End Function
        ''' <summary>
        ''' Cancelling before Close stops the server from streaming the unread rows, which
        ''' SqlDataReader.Close would otherwise read to the end.
        ''' </summary>
        Private Sub ReaderClose()

            If Not DataReader Is Nothing Then

                If Not DataReader.IsClosed Then
                    _cm.Cancel()
                    DataReader.Close()
                End If

                DataReader.Dispose()
                DataReader = Nothing


            End If

        End Sub

        ''' <summary>
        ''' The lazily opened reader shared by Read, ReadAsync, the Reader indexer and every Read*
        ''' helper; the helpers need a prior Read that returned True.
        ''' </summary>
        Private DataReader As SqlDataReader = Nothing
        Default Public ReadOnly Property Reader(ByVal Column As String) As Object
            Get
                Return Reader(Column, DBNull.Value)
            End Get
        End Property
        ''' <summary>
        ''' Looks the column up by name in the current row; before the first Read the reader is
        ''' Nothing and this fails.
        ''' </summary>
        Default Public ReadOnly Property Reader(ByVal Column As String, DefaultValue As Object) As Object
            Get
                If DataReader.Item(Column) Is DBNull.Value Then
                    Return DefaultValue
                Else
                    Return DataReader.Item(Column)
                End If
            End Get
        End Property
        Public Function ReadDouble(Column As String) As Double
            Return ReadDouble(Column, 0.0)
        End Function
        Public Function ReadDouble(Column As String, DefaultValue As Double) As Double
            If DataReader.Item(Column) Is DBNull.Value Then
                Return DefaultValue
            Else
                Return CDbl(DataReader.Item(Column))
            End If
        End Function
        Public Function ReadPrice(Column As String, CurrencyID As Currencies) As Decimal
            If DataReader.Item(Column) Is DBNull.Value Then
                Return 0
            Else
                Return CDec(DataReader.Item(Column)).NxPriceRound(CurrencyID)
            End If
        End Function
        ''' <summary>
        ''' -1 stands for NULL here, so a column that truly holds -1 also returns DefaultValue: a
        ''' NULL or a stored -1 both give DefaultValue, while 3 gives the enum member with value 3.
        ''' </summary>
        Public Function ReadEnum(Of Enumeration)(Column As String, DefaultValue As Enumeration) As Enumeration
            Dim val As Object = ReadInt32(Column, -1)
            If DirectCast(val, Integer) = -1 Then Return DefaultValue
            Return CType(val, Enumeration)
        End Function
        ''' <summary>
        ''' NULL is returned as -1 cast to the enum, whether or not the enum defines that value.
        ''' </summary>
        Public Function ReadEnum(Of Enumeration)(Column As String) As Enumeration
            Dim val As Object = ReadInt32(Column, -1)
            Return CType(val, Enumeration)
        End Function

        Public Function ReadImage(Column As String) As Image
            Return ReadImage(Column, Nothing)
        End Function
        ''' <summary>
        ''' The column must hold raw image bytes; NULL returns DefaultValue, which the
        ''' single-argument overload makes Nothing.
        ''' </summary>
        Public Function ReadImage(Column As String, DefaultValue As Image) As Image
            If DataReader.Item(Column) Is DBNull.Value Then
                Return DefaultValue
            Else
                Dim b As Byte() = DirectCast(DataReader.Item(Column), Byte())
                ' The stream is left open because Image.FromStream needs it for the lifetime of
                ' the image.
                Dim MS As New IO.MemoryStream(b)
                Return Image.FromStream(MS)
            End If
        End Function
        Public Function ReadInt32(ByVal Column As String) As Integer
            Return ReadInt32(Column, 0)
        End Function
        Public Function ReadInt32(ByVal Column As String, DefaultValue As Integer) As Integer
            If DataReader.Item(Column) Is DBNull.Value Then
                Return DefaultValue
            Else
                Return CInt(DataReader.Item(Column))
            End If
        End Function
        Public Function ReadBoolean(ByVal Column As String) As Boolean
            Return ReadBoolean(Column, False)
        End Function
        ''' <summary>
        ''' Bit columns are returned as they are; any other type counts as True only when CInt gives
        ''' exactly 1.
        ''' </summary>
        Public Function ReadBoolean(ByVal Column As String, DefaultValue As Boolean) As Boolean
            If DataReader.Item(Column) Is DBNull.Value Then
                Return DefaultValue
            Else

                If TypeOf DataReader.Item(Column) Is Boolean Then
                    Return DirectCast(DataReader.Item(Column), Boolean)
                Else
                    Return ReadInt32(Column) = 1
                End If

            End If
        End Function
        Public Function ReadString(ByVal Column As String) As String
            Return ReadString(Column, "")
        End Function
        Public Function ReadString(ByVal Column As String, DefaultValue As String) As String
            If DataReader.Item(Column) Is DBNull.Value Then
                Return DefaultValue
            Else
                Return CStr(DataReader.Item(Column))
            End If
        End Function
        ''' <summary>
        ''' NULL gives Date.MinValue.
        ''' </summary>
        Public Function ReadDateTime(Column As String) As Date
            Return ReadDateTime(Column, Nothing)
        End Function
        Public Function ReadDateTime(Column As String, DefaultValue As Date) As Date
            If DataReader.Item(Column) Is DBNull.Value Then
                Return DefaultValue
            Else
                Return CDate(DataReader.Item(Column))
            End If

        End Function

        ''' <summary>
        ''' Returns a separate reader owned by the caller, who must close it; the internal
        ''' DataReader is untouched, and while this reader is open the same connection cannot run
        ''' other commands unless multiple active result sets are enabled on it.
        ''' </summary>
        Public Function ExecuteReader() As SqlDataReader
            Try
                CheckConnection()

                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    Dim tDR As SqlDataReader = _cm.ExecuteReader
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                    Return tDR
                Else
                    Return _cm.ExecuteReader
                End If


            Catch ex As Exception

                Throw ex
            End Try
        End Function
        Public Function ExecuteReader(Behavior As CommandBehavior) As SqlDataReader
            Try
                CheckConnection()

                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    Dim tDR As SqlDataReader = _cm.ExecuteReader(Behavior)
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                    Return tDR
                Else
                    Return _cm.ExecuteReader(Behavior)
                End If


            Catch ex As Exception

                Throw ex
            End Try
        End Function
        Private ExecuteReaderResult As SqlDataReader = Nothing
        Private disposedValue As Boolean
        ''' <summary>
        ''' Opens the reader on a worker thread and blocks until it finishes, so Cancel from another
        ''' thread can interrupt a slow query.
        ''' </summary>
        Public Function ExecuteReaderAsync() As SqlDataReader

            Try
                THR = New Thread(AddressOf ExecuteReaderInternal)
                THR.Start()
                THR.Join()
                If THRException IsNot Nothing Then Throw THRException

                Return ExecuteReaderResult

            Catch ex As Exception
                Throw ex

            Finally
                iIsExecuting = False
                THRCanceled = False
                THRException = Nothing
            End Try
        End Function
        ''' <summary>
        ''' Mirrors ExecuteScalarInternal but leaves iIsExecuting alone; ExecuteReaderAsync clears
        ''' it in its Finally.
        ''' </summary>
        Private Sub ExecuteReaderInternal()
            Try
                CheckConnection()
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    ExecuteReaderResult = _cm.ExecuteReader()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    ExecuteReaderResult = _cm.ExecuteReader()
                End If
            Catch ex As Exception
                If THRCanceled = False Then
                    THRException = ex
                End If

            Finally
                THRCanceled = False
            End Try
        End Sub

        ''' <summary>
        ''' Reads the column named ID from every row.
        ''' </summary>
        Public Function ExecuteList() As List(Of Integer)
            Return ExecuteList("ID")
        End Function
        ''' <summary>
        ''' Walks the internal reader through Read, so a second call without a new CommandText finds
        ''' that reader at its end and returns an empty list. NULL values become -1 before the
        ''' string-to-Int32 conversion.
        ''' </summary>
        Public Function ExecuteList(Column As String) As List(Of Integer)
            iIsExecuting = True
            Try
                Dim rValues As New List(Of Integer)
                CheckConnection()
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    Do While Read()
                        rValues.Add(Reader(Column, -1).ToString.ToInt32)
                    Loop
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    Do While Read()
                        rValues.Add(Reader(Column, -1).ToString.ToInt32)
                    Loop
                End If


                Return rValues
            Catch ex As Exception

                Throw ex
            Finally
                iIsExecuting = False

            End Try
        End Function
        ''' <summary>
        ''' Times the whole ExecuteTableInternal call, which includes both of its round trips.
        ''' </summary>
        Public Function ExecuteTable(TableName As String) As DataTable
            iIsExecuting = True

            Dim rValue As DataTable = Nothing
            Dim dr As SqlDataReader = Nothing
            Try
                CheckConnection()

                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    rValue = ExecuteTableInternal(TableName)
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    rValue = ExecuteTableInternal(TableName)

                End If
                Return rValue

            Catch ex As Exception
                Throw ex
            Finally
                iIsExecuting = False

            End Try
        End Function
        ''' <summary>
        ''' Refills an existing table in place, keeping its columns, which must line up by position
        ''' with the query's columns.
        ''' </summary>
        Public Sub ReloadTable(Table As DataTable)
            iIsExecuting = True
            Dim dr As SqlDataReader = Nothing
            Try
                CheckConnection()
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    ReloadTableInternal(Table)
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    ReloadTableInternal(Table)

                End If


            Catch ex As Exception
                Throw ex
            Finally

                iIsExecuting = False

            End Try
        End Sub

        ''' <summary>
        ''' Runs the query twice, once SchemaOnly and once for data, so any side effects in the text
        ''' happen twice.
        ''' </summary>
        Private Function ExecuteTableInternal(ByVal TableName As String) As DataTable
            Dim dr As SqlDataReader = Nothing
            Try
                ' The schema pass builds the columns before any data is read; a result with two
                ' columns of the same name makes Columns.Add throw.
                dr = _cm.ExecuteReader(CommandBehavior.SchemaOnly)
                Dim tblSchema As DataTable = dr.GetSchemaTable()
                dr.Close()

                Dim rValue As New DataTable(TableName)
                For Each row As DataRow In tblSchema.Rows
                    ' The first schema column supplies the column name, and the value at index 12
                    ' is taken as a type name for Type.GetType.
                    rValue.Columns.Add(row(0).ToString, Type.GetType(row(12).ToString))
                Next

                dr = _cm.ExecuteReader()
                ' One buffer sized to the column count is reused for every row; Rows.Add copies
                ' the values into a new row, so reuse is harmless.
                Dim vals(dr.FieldCount - 1) As Object
                Do While dr.Read()
                    dr.GetValues(vals)
                    Dim nr As DataRow = rValue.Rows.Add(vals)
                Loop
                dr.Close()
                Return rValue
            Catch ex As Exception
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                Throw ex
            End Try

        End Function
        ''' <summary>
        ''' BeginLoadData suspends constraint checks and index updates while rows are replaced; the
        ''' Finally always calls EndLoadData, which checks constraints and may throw if the new rows
        ''' break them.
        ''' </summary>
        Private Sub ReloadTableInternal(ByRef Table As DataTable)
            Dim dr As SqlDataReader = Nothing
            Try


                Table.BeginLoadData()
                Table.Rows.Clear()
                dr = _cm.ExecuteReader()
                Dim vals(dr.FieldCount - 1) As Object
                Do While dr.Read()
                    dr.GetValues(vals)
                    Dim nr As DataRow = Table.Rows.Add(vals)

                Loop
                dr.Close()
            Catch ex As Exception
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                Throw ex
            Finally
                Table.EndLoadData()
            End Try


        End Sub

        ''' <summary>
        ''' Attempts is the total number of tries, checked with Attempt &lt; Attempts:
        ''' ExecuteReaderRepeated(3) runs at most three times.
        ''' </summary>
        Public Function ExecuteReaderRepeated(Attempts As Integer) As SqlDataReader
            Return ExecuteReaderRepeated(Attempts, 1)
        End Function

        ''' <summary>
        ''' One try only; a failure is rethrown at once.
        ''' </summary>
        Public Function ExecuteReaderRepeated() As SqlDataReader

            Return ExecuteReaderRepeated(1, 1)
        End Function

        ''' <summary>
        ''' Replaces the connection with a fresh one whenever it is not open, without going through
        ''' CheckConnection. The Connection property takes the new wrapper.
        ''' </summary>
        Private Function ExecuteReaderRepeated(Attempts As Integer, Attempt As Integer) As SqlDataReader
            iIsExecuting = True
            Try

                If _cm.Connection Is Nothing Then
                    Connection = New SQLConnection(Source)
                Else
                    ' It tests _cm's connection state rather than the wrapper's Disposed flag, and
                    ' disposes the old wrapper before the new one replaces it.
                    If _cm.Connection.State <> ConnectionState.Open Then
                        If Connection IsNot Nothing Then Connection.Dispose()
                        Connection = New SQLConnection(Source)
                    End If
                End If

                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    Dim dr As SqlDataReader = _cm.ExecuteReader()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                    Return dr
                Else
                    Return _cm.ExecuteReader()
                End If

            Catch ex As Exception
                If Attempt < Attempts Then
                    Return ExecuteReaderRepeated(Attempts, Attempt + 1)
                Else
                    Throw ex
                End If
            Finally
                iIsExecuting = False
            End Try
        End Function
        ''' <summary>
        ''' Works only once a threaded call has created THR; the flag is set before cancelling so
        ''' the worker treats the resulting exception as expected and stores none. Since the caller
        ''' blocks in Join, Cancel has to come from another thread.
        ''' </summary>
        Public Sub Cancel()
            If Not THR Is Nothing Then
                THRCanceled = True
                _cm.Cancel()
            End If
        End Sub

        Public ReadOnly Property Parameters As SqlParameterCollection
            Get
                Return _cm.Parameters
            End Get
        End Property

        Public Function AddParameter(Name As String, SqlDbType As SqlDbType, Value As Object) As String
            Return AddParameter(Name, SqlDbType, Value, 0)

        End Function
        Public Function AddParameter(Name As String, SqlDbType As SqlDbType, Value As Object, Size As Integer) As String

            If Not Name.StartsWith("@") Then Name = "@" & Name
            ' When the name already exists nothing changes, not even its value, so reusing the
            ' command with new values needs Parameters.Clear first.
            If _cm.Parameters.Contains(Name) = False Then
                ' A Size of 0 or less adds the parameter without an explicit size.
                If Size > 0 Then
                    _cm.Parameters.Add(Name, SqlDbType, Size)
                Else
                    _cm.Parameters.Add(Name, SqlDbType)
                End If


                Select Case SqlDbType
                    Case SqlDbType.NVarChar
                        ' NVarChar values are passed as strings through CorrectSQLStringRaw
                        ' together with Size.
                        _cm.Parameters.Item(Name).Value = Utils.Strings.CorrectSQLStringRaw(CStr(Value), Size)
                    Case SqlDbType.DateTime, SqlDbType.Date
                        ' Nothing, DBNull and a date whose Ticks are 0 (Date.MinValue, also what
                        ' Nothing gives for a Date) are all sent as DBNull; any other value is
                        ' sent unchanged.
                        _cm.Parameters.Item(Name).Value = If(Value IsNot Nothing AndAlso Value IsNot DBNull.Value AndAlso CDate(Value).Ticks = 0, DBNull.Value, If(Value IsNot Nothing AndAlso Value IsNot DBNull.Value, Value, DBNull.Value))
                    Case Else
                        _cm.Parameters.Item(Name).Value = If(Value Is Nothing, DBNull.Value, Value)

                End Select
            End If
            Return Name
        End Function
        ''' <summary>
        ''' Enabled is checked again here, so the handler is never called while debugging is off,
        ''' even if a caller passes a duration.
        ''' </summary>
        Private Sub RaiseSQLEvent(Duration As TimeSpan)

            If Debugger.Enabled = True Then
                Ixleza.ElvaLia.SQLClient.Debugger.CommandHandler.HandleExecuteQuery(
                        Me, Duration, Debugger.CallerMethod)

            End If
        End Sub
        ''' <summary>
        ''' Puts an N before each string literal so the server treats it as Unicode. For "SELECT 'a'
        ''' + 'b'" the 1st and 3rd quotes, at indexes 7 and 13, open literals, and the result is
        ''' "SELECT N'a' + N'b'".
        ''' </summary>
        Private Function UnicodeQuery(qry As String) As String
            Dim rValue As String = ""

            Dim IgnoreIndexes As New List(Of Integer)
            Dim c As Integer = 1
            ' Odd-numbered quotes count as literal openers; a doubled '' escape inside a literal
            ' shifts nothing, because its two quotes use one odd and one even slot.
            For Each m As Match In Regex.Matches(qry, "'")
                If c Mod 2 <> 0 Then
                    IgnoreIndexes.Add(m.Index)
                End If
                c += 1

            Next
            Dim subidx As Integer = 0, length As Integer = 0

            For Each Idx As Integer In IgnoreIndexes
                length = Idx - subidx
                rValue &= qry.Substring(subidx, length)
                ' Only quotes from index 2 onward are checked, so a literal opening at index 0 or
                ' 1 gets no N.
                If subidx + length - 1 > 0 Then
                    ' No N is added when one is already there or the previous character is a
                    ' quote. In "x='it''s'" the third quote, index 6, follows a quote, giving
                    ' "x=N'it''s'".
                    If qry.Substring(subidx + length - 1, 1).Equals("N", StringComparison.InvariantCultureIgnoreCase) = False And qry.Substring(subidx + length - 1, 1).Equals("'", StringComparison.InvariantCultureIgnoreCase) = False Then
                        rValue &= "N"
                    End If
                End If

                subidx = Idx
            Next

            IgnoreIndexes.Clear()


            ' Appends everything from the last opening quote to the end, or the whole text when
            ' there are no quotes.
            rValue &= qry.Substring(subidx, qry.Length - subidx)

            Return rValue

        End Function


#Region "Bulk"
        ''' <summary>
        ''' Temp tables keyed by name, all created through the owning command's connection; adding
        ''' the same name twice throws from SortedList.Add.
        ''' </summary>
        Public Class BulkInsert
            Inherits Generic.SortedList(Of String, BulkInsertTable)
            Implements IDisposable
            Private Owner As SQLCommand
            Public Sub New(Owner As SQLCommand)
                Me.Owner = Owner
            End Sub
            Public Shadows Function Add(TableName As String) As BulkInsertTable
                Return Add(TableName, "")
            End Function
            Public Shadows Function Add(TableName As String, PrimaryKey As String) As BulkInsertTable
                Dim tbl As New BulkInsertTable(Owner, TableName, PrimaryKey)
                MyBase.Add(TableName, tbl)
                Return tbl
            End Function
            ''' <summary>
            ''' Hides the base Add so that tables are only created through Add(TableName), which
            ''' attaches the owner.
            ''' </summary>
            Protected Shadows Sub Add(Key As String, Value As BulkInsertTable)
                MyBase.Add(Key, Value)
            End Sub
            ''' <summary>
            ''' Builds, fills and commits a one-column temp table in one call and returns its alias
            ''' for the query text, e.g. "#Ids " for a table named Ids.
            ''' </summary>
            Public Function Add1ColumnTable(TableName As String, ColumnName As String, ValueList As List(Of Integer)) As String
                Dim tbl As BulkInsertTable = Add(TableName)
                tbl.Columns.Add(ColumnName, GetType(Integer))
                For Each value As Integer In ValueList

                    Dim dr As DataRow = tbl.Rows.Add()
                    dr.Item(ColumnName) = value
                Next
                tbl.Commit()
                Return tbl.TableAlias
            End Function
            Public Function Add1ColumnTable(TableName As String, ColumnName As String, ValueList As List(Of String)) As String
                Dim tbl As BulkInsertTable = Add(TableName)
                tbl.Columns.Add(ColumnName, GetType(String))
                For Each value As String In ValueList
                    Dim dr As DataRow = tbl.Rows.Add()
                    dr.Item(ColumnName) = value
                Next
                tbl.Commit()
                Return tbl.TableAlias
            End Function
            ''' <summary>
            ''' Returns Nothing for an unknown name instead of throwing.
            ''' </summary>
            Default Public ReadOnly Property Table(TableName As String) As BulkInsertTable
                Get
                    If ContainsKey(TableName) Then
                        Return MyBase.Item(TableName)
                    Else
                        Return Nothing
                    End If
                End Get

            End Property
#Region "IDisposable Support"
            Private disposedValue As Boolean 'To detect redundant calls


            ''' <summary>
            ''' Disposes every table and empties the list once; later calls do nothing.
            ''' </summary>
            Protected Overridable Sub Dispose(disposing As Boolean)
                If Not Me.disposedValue Then
                    If disposing Then
                    End If

                    For Each tbl As BulkInsertTable In Values
                        tbl.Dispose()
                    Next
                    Clear()
                    Me.disposedValue = True
                End If
            End Sub

            ' This code added by Visual Basic to correctly implement the disposable pattern.
            Public Sub Dispose() Implements IDisposable.Dispose
                ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
                Dispose(True)
                GC.SuppressFinalize(Me)
            End Sub

#End Region

        End Class
        ''' <summary>
        ''' A DataTable filled in memory and then sent to a session temp table by Commit; the temp
        ''' table lives in the owner connection's session, so the queries that use it must run on
        ''' the same connection.
        ''' </summary>
        Public Class BulkInsertTable
            Inherits DataTable

            Private Owner As SQLCommand
            Private Key As String = ""
            Public Sub New(Owner As SQLCommand, TableName As String, PrimaryKey As String)
                MyBase.New(TableName)
                Me.Owner = Owner
                Key = PrimaryKey
                ' Rows are added in load mode until Commit calls EndLoadData.
                Me.BeginLoadData()
            End Sub
            ''' <summary>
            ''' The trailing space lets the alias be concatenated straight into query text.
            ''' </summary>
            Public ReadOnly Property TableAlias As String
                Get
                    Return "#" & TableName & " "

                End Get
            End Property
            ''' <summary>
            ''' Call after all rows are added. Creates the temp table with a CREATE TABLE statement,
            ''' adds a clustered index when a key was given, then bulk copies the rows into it.
            ''' </summary>
            Public Sub Commit()
                Me.EndLoadData()
                If TableName.Length = 0 Then Throw New Exception("Table name must be specified.")
                ' String columns are sized to their longest value: values "ab" and "abcd" give
                ' "(4)". Other columns get no length suffix.
                Dim lengths = AnalyzeMaxLength(Me)
                Dim cols As String = ""
                For Each colum As DataColumn In Me.Columns
                    Dim stmax As String = ""
                    If lengths.ContainsKey(colum.ColumnName) Then stmax = "(" & lengths(colum.ColumnName) & ")"
                    If cols.Length = 0 Then
                        cols &= colum.ColumnName & " " & Types.TypeToSQLType(colum.DataType).ToString() & stmax
                    Else
                        cols &= "," & colum.ColumnName & " " & Types.TypeToSQLType(colum.DataType).ToString() & stmax

                    End If
                Next
                Dim qry As String = ""
                qry &= vbCrLf & "CREATE TABLE #" & TableName & " (" & cols & ") "

                If Not String.IsNullOrEmpty(Key) Then
                    qry &= vbCrLf & "CREATE CLUSTERED INDEX ixtemp_" & TableName & " ON #" & TableName & " (" & Key & ")  "
                End If
                Owner.CommandText = qry
                ' Runs through the owner, so its retries, CheckConnection and transaction setting
                ' apply, and the text is cleared afterwards.
                Owner.ExecuteNonQuery()
                Owner.CommandText = ""

                ' Uses the owner's inner connection directly, the same session that created the
                ' temp table, and maps each column by name.
                Using BulkCopy As New SqlBulkCopy(Owner.Connection.cn)

                    For Each col As DataColumn In Me.Columns
                        BulkCopy.ColumnMappings.Add(col.ColumnName, col.ColumnName)
                    Next
                    BulkCopy.DestinationTableName = "#" & TableName & " "
                    BulkCopy.WriteToServer(Me)
                End Using

            End Sub
            ''' <summary>
            ''' Scans every row of every string column; NULL counts as length 0, and a table with no
            ''' rows yields an empty list.
            ''' </summary>
            Private Function AnalyzeMaxLength(t As DataTable) As SortedList(Of String, Integer)
                Dim rValue As New SortedList(Of String, Integer)

                For Each row As DataRow In t.Rows
                    For Each column As DataColumn In t.Columns
                        If column.DataType Is GetType(String) Then
                            If rValue.ContainsKey(column.ColumnName) Then

                                If row.Item(column.ColumnName).ToString.Length > rValue.Item(column.ColumnName) Then
                                    rValue.Item(column.ColumnName) = row.Item(column.ColumnName).ToString.Length
                                End If
                            Else
                                rValue.Add(column.ColumnName, row.Item(column.ColumnName).ToString.Length)
                            End If

                        End If

                    Next

                Next
                Return rValue
            End Function

            ''' <summary>
            ''' When the table is disposed, its rows are dropped and the owner reference is
            ''' released.
            ''' </summary>
            Private Sub BulkInsertTable_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
                Clear()
                Owner = Nothing
            End Sub
        End Class


        ''' <summary>
        ''' Created per command with this command as owner; Dispose empties it.
        ''' </summary>
        Public ReadOnly Property Bulk As New BulkInsert(Me)
#End Region

#Region "Asynchronews"
        ''' <summary>
        ''' Unlike the synchronous version this defaults to one try, with no retry.
        ''' </summary>
        Public Async Function ExecuteNonQueryAsync() As Task(Of Integer)
            Return Await ExecuteNonQueryAsync(1)
        End Function
        Public Async Function ExecuteNonQueryAsync(Attempts As Integer) As Task(Of Integer)
            Return Await ExecuteNonQueryAsync(Attempts, 1)
        End Function

        ''' <summary>
        ''' Same transaction handling as ExecuteNonQuery. With Attempts 2, a failed first try rolls
        ''' back, runs the Finally, then retries once; the second failure is rethrown.
        ''' </summary>
        Protected Async Function ExecuteNonQueryAsync(Attempts As Integer, Attempt As Integer) As Task(Of Integer)
            iIsExecuting = True
            Dim RowCount As Integer = -1
            Dim tr As SqlTransaction = Nothing
            Try
                CheckConnection()
                If TransactionEnabled = True Then
                    If _cm.Transaction Is Nothing Then
                        tr = _cm.Connection.BeginTransaction(TransactionIsolationLevel)
                        _cm.Transaction = tr
                    End If

                End If
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    RowCount = Await _cm.ExecuteNonQueryAsync()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    RowCount = Await _cm.ExecuteNonQueryAsync()
                End If
                If tr IsNot Nothing Then tr.Commit()

                Return RowCount
            Catch ex As Exception
                If tr IsNot Nothing Then tr.Rollback()

                ' A retry awaits the next attempt after the catch, as VB allows no Await inside it.
                If Attempt >= Attempts Then Throw ex
            Finally
                iIsExecuting = False
                If tr IsNot Nothing Then tr.Dispose()

            End Try
            Return Await ExecuteNonQueryAsync(Attempts, Attempt + 1)
        End Function

        Public Async Function ScalarInt32Async() As Task(Of Integer)
            Return Await ScalarInt32Async(0)
        End Function
        Public Async Function ScalarInt32Async(DefaultValue As Integer) As Task(Of Integer)
            Return Await ScalarInt32Async(DefaultValue, 3)
        End Function
        Public Async Function ScalarInt32Async(DefaultValue As Integer, Attempts As Integer) As Task(Of Integer)
            Dim obj As Object = Await ScalarAsync(Attempts)
            If obj Is DBNull.Value Then Return DefaultValue
            If obj.GetType Is GetType(Boolean) = True Then
                If CBool(obj) = True Then
                    Return 1
                Else
                    Return 0
                End If

            Else
                Return obj.ToString.ToInt32

            End If

        End Function

        Public Async Function ScalarAsync(Attempts As Integer) As Task(Of Object)
            Return Await ScalarAsync(Attempts, 1)
        End Function
        Public Async Function ScalarAsync() As Task(Of Object)
            Return Await ScalarAsync(3, 1)
        End Function
        ''' <summary>
        ''' Ignores TransactionEnabled. A failure sleeps 100 ms on the current thread and continues
        ''' with the synchronous ExecuteScalar, whose &lt;= rule lets ScalarAsync(3) reach four
        ''' tries in total.
        ''' </summary>
        Protected Async Function ScalarAsync(Attempts As Integer, Attempt As Integer) As Task(Of Object)
            iIsExecuting = True
            Try
                CheckConnection()
                Dim obj As Object = Nothing
                If Debugger.Enabled = True Then
                    Dim msStart As Date = Date.Now
                    obj = Await _cm.ExecuteScalarAsync()
                    Dim t As New TimeSpan(Date.Now.Ticks - msStart.Ticks)
                    RaiseSQLEvent(t)
                Else
                    obj = Await _cm.ExecuteScalarAsync()
                End If
                If obj Is Nothing Then Return DBNull.Value
                Return obj

            Catch ex As Exception
                If Attempt < Attempts Then
                    Thread.Sleep(100)
                    Return ExecuteScalar(Attempts, Attempt + 1)
                Else
                    Throw ex
                End If
            Finally
                iIsExecuting = False

            End Try
        End Function

        Public Async Function ReadAsync() As Task(Of Boolean)
            Return Await ReadAsync(1)
        End Function

        ''' <summary>
        ''' Shares the internal reader with Read, so both advance the same rows; up to six tries
        ''' from Attempt 1, rethrowing once Attempt exceeds 5.
        ''' </summary>
        Public Async Function ReadAsync(Attempt As Integer) As Task(Of Boolean)
            Try
                CheckConnection()
                ' The reader itself is opened through the blocking threaded ExecuteReaderAsync;
                ' only the row reads are awaited.
                If DataReader Is Nothing Then DataReader = ExecuteReaderAsync()
                Return Await DataReader.ReadAsync()
            Catch ex As Exception
                If Attempt > 5 Then Throw ex

            End Try
            Return Await ReadAsync(Attempt + 1)
        End Function
#End Region
    End Class

End Namespace
