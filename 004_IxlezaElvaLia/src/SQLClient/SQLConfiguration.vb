' Holds one SQL Server configuration per data source in shared slots and turns a configuration
' into a SqlClient connection string. Secondary and DMSRepository lookups fall back to the primary
' slot while their own slot is empty, so callers get the primary connection until a dedicated one
' is registered. Generated strings embed the shared application identity (name, version, user,
' machine) as the Application Name keyword. When enabled, a non-empty custom connection string
' overrides the source-based string.
Imports System.ComponentModel

Namespace SQLClient
    Public Class SQLConfiguration
        Public Shared Property CustomConnectionString As String = ""
        Public Shared Property CustomConnectionEnabled As Boolean = False

        ''' <summary>
        ''' Shared slots, one per data source, where Nothing means not registered; only the
        ''' Configuration setter writes them.
        ''' </summary>
        Private Shared ConfigurationPrimary As SQLConfiguration = Nothing
        Private Shared ConfigurationSecondary As SQLConfiguration = Nothing
        Private Shared ConfigurationDMSRepository As SQLConfiguration = Nothing

        ''' <summary>
        ''' Reads the shared slot, so every instance gives the same answer. It is true only once a
        ''' dedicated secondary configuration is registered, even though Secondary lookups already
        ''' succeed through the primary fallback.
        ''' </summary>
        Public ReadOnly Property SecondaryEnabled As Boolean
            Get
                If ConfigurationSecondary IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Public ReadOnly Property DMSEnabled As Boolean
            Get
                If ConfigurationDMSRepository IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Get falls back to the primary slot for Secondary, DMSRepository and any other value, so
        ''' it returns Nothing only when primary is unset. Set writes only the three named slots and
        ''' ignores other values. Assigning Nothing to Secondary or DMSRepository restores the
        ''' fallback.
        ''' </summary>
        Public Shared Property Configuration(Source As DataSourceType) As SQLConfiguration
            Get
                Select Case Source
                    Case DataSourceType.Primary : Return ConfigurationPrimary
                    Case DataSourceType.Secondary : If ConfigurationSecondary IsNot Nothing Then Return ConfigurationSecondary Else Return ConfigurationPrimary
                    Case DataSourceType.DMSRepository : If ConfigurationDMSRepository IsNot Nothing Then Return ConfigurationDMSRepository Else Return ConfigurationPrimary
                    Case Else : Return ConfigurationPrimary
                End Select
            End Get
            Set(value As SQLConfiguration)
                Select Case Source
                    Case DataSourceType.Primary : ConfigurationPrimary = value
                    Case DataSourceType.Secondary : ConfigurationSecondary = value
                    Case DataSourceType.DMSRepository : ConfigurationDMSRepository = value
                End Select
            End Set
        End Property


        Public Shared Property UnicodeQueries As Boolean = True

        Public Shared Property RemoveComments As Boolean = True

        Public Shared Property DebugEnabled As Boolean = False

        Public Shared ReadOnly Property ConnectionString(Source As DataSourceType) As String
            Get
                ' The custom string wins for every source, but only when it is enabled and
                ' non-empty; an enabled but empty custom string falls through to the configured
                ' one.
                If CustomConnectionEnabled AndAlso CustomConnectionString.Length > 0 Then
                    Return CustomConnectionString
                End If
                ' If the resolved slot is Nothing because no primary is registered, the result is
                ' an empty string rather than an exception.
                Dim Config As SQLConfiguration = SQLConfiguration.Configuration(Source)
                Dim ReturnValue As String = ""
                If Config IsNot Nothing Then
                    With Config
                        ' Keywords are appended in a fixed order after a leading space. Example
                        ' with defaults, server db1 and database Sales: "
                        ' server=tcp:db1;Database=Sales;User ID=...;password=...;Connection
                        ' Timeout=5;Pooling=true;Min Pool Size=0;Max Pool Size=10;Application
                        ' name=...".
                        ReturnValue &= " server=tcp:" & .Server
                        ReturnValue &= ";Database=" & .Database
                        ReturnValue &= ";User ID=" & .User
                        ReturnValue &= ";password=" & .Password
                        ' The connect timeout comes from the configuration.
                        ReturnValue &= ";Connection Timeout=" & .ConnectionTimeout
                        If .Pooling Then
                            ReturnValue &= ";Pooling=true"
                            ReturnValue &= ";Min Pool Size=" & .PoolMinSize
                            ReturnValue &= ";Max Pool Size=" & .PoolMaxSize
                        Else
                            ReturnValue &= ";Pooling=false"
                        End If
                        ' An ApplicationUserID of -1 means no user is logged in, and the name then
                        ' reads Name.Version (user not logged in  - Machine), with a double space
                        ' from the concatenation.
                        If ApplicationUserID <> -1 Then
                            ReturnValue &= ";Application name=" & ApplicationName & "." & ApplicationVersion & " (" & ApplicationUser & " - " & ApplicationMachine & ")"
                        Else
                            ReturnValue &= ";Application name=" & ApplicationName & "." & ApplicationVersion & " (user not logged in " & " - " & ApplicationMachine & ")"
                        End If
                    End With
                End If
                Return ReturnValue
            End Get
        End Property
        ''' <summary>
        ''' Builds the same keyword sequence from the given configuration but ignores the custom
        ''' connection string override. Config must be non-Nothing, since its members are read
        ''' directly.
        ''' </summary>
        Public Shared ReadOnly Property ConnectionString(Config As SQLConfiguration) As String
            Get
                Dim ReturnValue As String = ""
                With Config
                    ReturnValue &= " server=tcp:" & .Server
                    ReturnValue &= ";Database=" & .Database
                    ReturnValue &= ";User ID=" & .User
                    ReturnValue &= ";password=" & .Password
                    ReturnValue &= ";Connection Timeout=" & .ConnectionTimeout
                    If .Pooling Then
                        ReturnValue &= ";Pooling=true"
                        ReturnValue &= ";Min Pool Size=" & .PoolMinSize
                        ReturnValue &= ";Max Pool Size=" & .PoolMaxSize
                    Else
                        ReturnValue &= ";Pooling=false"
                    End If
                    If ApplicationUserID <> -1 Then
                        ReturnValue &= ";Application name=" & ApplicationName & "." & ApplicationVersion & " (" & ApplicationUser & " - " & ApplicationMachine & ")"
                    Else
                        ReturnValue &= ";Application name=" & ApplicationName & "." & ApplicationVersion & " (user not logged in " & " - " & ApplicationMachine & ")"
                    End If
                End With
                Return ReturnValue
            End Get
        End Property

        ''' <summary>
        ''' Credentials are fixed at construction and exposed read-only, while pooling and timeout
        ''' settings stay writable.
        ''' </summary>
        Public Sub New(Server As String, Database As String, User As String, Password As String)
            Me._Server = Server
            Me._Database = Database
            Me._User = User
            Me._Password = Password
        End Sub

        Public Property FileName As String = ""
        Private _Server As String = ""
        Private _Database As String = ""
        Private _User As String = ""
        Private _Password As String = ""

        Public ReadOnly Property Server As String
            Get
                Return _Server
            End Get
        End Property
        Public ReadOnly Property Database As String
            Get
                Return _Database
            End Get
        End Property
        Public ReadOnly Property User As String
            Get
                Return _User
            End Get
        End Property
        Public ReadOnly Property Password As String
            Get
                Return _Password
            End Get
        End Property

        Public Property Pooling As Boolean = True
        ''' <summary>
        ''' The defaults give a pool of 0 to 10 connections and a 5-second connect timeout.
        ''' </summary>
        Public Property PoolMinSize As Integer = 0
        Public Property PoolMaxSize As Integer = 10
        Public Property ConnectionTimeout As Integer = 5


        ''' <summary>
        ''' This shared identity is written into every generated connection string, and -1 marks a
        ''' user who is not logged in.
        ''' </summary>
        Public Shared Property ApplicationUserID As Integer = -1
        Public Shared Property ApplicationUser As String = ""
        Public Shared Property ApplicationMachine As String = ""
        Public Shared Property ApplicationName As String = ""
        Public Shared Property ApplicationVersion As String = ""
    End Class
End Namespace
