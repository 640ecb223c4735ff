' Answers questions about the SQL Server. OnLine only checks that a primary configuration is
' registered and makes no round trip, while the version properties run queries through SQLCommand.
Imports Microsoft.Data.SqlClient

Namespace SQLClient
    Public Class SQLServer
        Public Shared ReadOnly Property OnLine As Boolean
            Get
                If SQLConfiguration.Configuration(DataSourceType.Primary) IsNot Nothing Then Return True
                Return False
            End Get
        End Property
        Public Shared ReadOnly Property SQLServerVersionUpToOrEqual2012 As Boolean
            Get
                ' Takes the product version text up to the first dot and compares it with 11, so
                ' the result is true for major version 11 and above. Example: 15.0.2000.5 gives
                ' 15, so the query returns 1 and the property returns True.
                Dim SQLCmd As String = "SELECT CASE WHEN substring(convert(nvarchar,SERVERPROPERTY('productversion')),1, charindex('.', convert(nvarchar,SERVERPROPERTY('productversion')), 1) -1) >= 11 THEN 1 ELSE 0 END"
                Try
                    Using Command As New SQLCommand(SQLCmd)
                        Return If(Command.ScalarInt32() = 1, True, False)
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
        End Property
        Public Shared ReadOnly Property SQLServerVersion As String
            Get
                Try
                    Dim Version As String = ""
                    Dim Level As String = ""
                    ' One command is reused for both queries by changing CommandText. The level is
                    ' appended after a space only when it is non-empty, e.g. 15.0.2000.5 RTM.
                    Using Command As New SQLCommand
                        Command.CommandText = "SELECT SERVERPROPERTY('productversion') "
                        Version = Command.ScalarString.Trim
                        Command.CommandText = "SELECT SERVERPROPERTY('productlevel') "
                        Level = Command.ScalarString.Trim
                        If Level.Length > 0 Then Version &= " " & Level
                    End Using
                    Return Version
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
        End Property
    End Class
End Namespace
