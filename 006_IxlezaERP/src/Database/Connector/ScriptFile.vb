' Holds the connection settings for a primary database, an optional secondary database, an
' optional file database, and the connection pool, each as a public field with a default value.
Imports Ixleza.ERP.Database.Connector

Namespace Database.Connector
  Public Class ScriptFile
    Public Property Name As String = ""

    Public PrimaryServerName As String = ""
    Public PrimaryDatabaseName As String = ""
    Public PrimaryProvider As String = ""
    Public PrimaryUserName As String = ""
    Public PrimaryUserPwd As String = ""
    Public PrimaryConTimeout As Integer = 30

    ''' <summary>
    ''' The secondary and file groups each come with an enabled flag, and both flags default to
    ''' False.
    ''' </summary>
    Public SecondaryServerEnabled As Boolean = False
    Public SecondaryServerName As String = ""
    Public SecondaryDatabaseName As String = ""
    Public SecondaryUserName As String = ""
    Public SecondaryUserPwd As String = ""
    Public SecondaryConTimeout As Integer = 30

    Public FileServerEnabled As Boolean = False
    Public FilesServerName As String = ""
    Public FilesDatabaseName As String = ""
    Public FilesUserName As String = ""
    Public FilesUserPwd As String = ""
    Public FilesConTimeout As Integer = 30

    ''' <summary>
    ''' The class does not check that PoolMinSize stays at or below PoolMaxSize.
    ''' </summary>
    Public Pooling As Boolean = True
    Public PoolMinSize As Integer = 0
    Public PoolMaxSize As Integer = 10

    Dim File As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' This constructor only stores the path, so every setting keeps its declared default.
    ''' </summary>
    Public Sub New(ByVal File As String)
      Me.File = File
    End Sub
  End Class
End Namespace
