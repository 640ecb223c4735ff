' Wraps a SqlClient connection that is opened as soon as the wrapper is constructed. The
' connection string comes from a data source's configuration, from an explicit string, or from an
' existing SqlClient connection. Opening retries on failure, and disposal closes and disposes the
' wrapped connection.
Imports System.ComponentModel
Imports System.Threading

Namespace SQLClient
    Public NotInheritable Class SQLConnection : Implements IDisposable
        Private ReadOnly _cn As Microsoft.Data.SqlClient.SqlConnection = Nothing
        Public ReadOnly Property Database As String
            Get
                If _cn IsNot Nothing Then Return _cn.Database
                Return ""
            End Get
        End Property

        Public Sub New()
            MyBase.New
            _cn = New Microsoft.Data.SqlClient.SqlConnection(SQLConfiguration.ConnectionString(DataSourceType.Primary))
            OpenInternal(1)
        End Sub

        Public Sub New(Source As DataSourceType)
            MyBase.New
            _cn = New Microsoft.Data.SqlClient.SqlConnection(SQLConfiguration.ConnectionString(Source))
            OpenInternal(1)
        End Sub

        ''' <summary>
        ''' Retries recursively: on any exception it sleeps 50 ms and tries again, up to 10
        ''' attempts, then throws the last exception. Example: nine failures cost about 450 ms of
        ''' sleeping before the tenth attempt, whose failure propagates. A connection that is
        ''' already open is left as is.
        ''' </summary>
        Private Sub OpenInternal(Attempt As Integer)
            Try
                If _cn.State <> ConnectionState.Open Then _cn.Open()
            Catch ex As Exception
                If Attempt < 10 Then
                    Thread.Sleep(50)
                    OpenInternal(Attempt + 1)
                Else
                    Throw ex
                End If
            End Try
        End Sub

        ''' <summary>
        ''' The passed connection is opened if needed and becomes owned by this wrapper, because
        ''' Dispose closes and disposes it.
        ''' </summary>
        Public Sub New(Connection As Microsoft.Data.SqlClient.SqlConnection)
            MyBase.New
            _cn = Connection
            OpenInternal(1)
        End Sub

        Public Sub New(ConnectionString As String)
            MyBase.New
            ' A blank or whitespace-only string falls back to the primary data source.
            If ConnectionString.Trim.Length > 0 Then
                _cn = New Microsoft.Data.SqlClient.SqlConnection(ConnectionString)
                OpenInternal(1)
            Else
                _cn = New Microsoft.Data.SqlClient.SqlConnection(SQLConfiguration.ConnectionString(DataSourceType.Primary))
                OpenInternal(1)
            End If
        End Sub
        Public ReadOnly Property Disposed As Boolean
            Get
                Return disposedValue
            End Get
        End Property
        Public ReadOnly Property cn As Microsoft.Data.SqlClient.SqlConnection
            Get
                Return _cn
            End Get
        End Property

        Private disposedValue As Boolean ' Zjišťuje nadbytečný způsob volání metody Dispose.(Potřebuje System.ComponentModel.Component)

        ''' <summary>
        ''' The disposedValue guard makes repeated calls do nothing. Cleanup runs whether or not
        ''' disposing is True: the wrapped connection is closed only if it is open, then disposed.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                If _cn IsNot Nothing Then
                    If _cn.State = ConnectionState.Open Then _cn.Close()
                    _cn.Dispose()
                End If
                Me.disposedValue = True
            End If
        End Sub

        ' Přidán kód Visual Basic správně implementovat vzor Dispose.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Neměňte tuto kód. Umístěte kód Cleanup výše do metody Dispose(disposing As Boolean).
            Dispose(True)
            GC.SuppressFinalize(Me) ' Zrušení předání sběrný uvolňovací objekt GC.
        End Sub
    End Class
End Namespace
