' Appends a timestamped text entry to DOPRAVA_RoutePlan_Log and creates that table if it does not
' exist.
Imports Ixleza.ElvaLia.SQLClient

Namespace Logistics.Logging
    Public Class Logging
        Public Const LoggingEnable As Boolean = True
        Public Shared Sub AddLog(Text As String)
            ' Every failure, including failure to create the table, is swallowed without being
            ' recorded, so a logging call never interrupts its caller.
            Try
                Using SQLCommand As New SQLCommand
                    Dim CheckTable As Boolean = True
                    ' The existence check runs on every call, so the table appears the first time
                    ' anything is logged in a fresh database.
                    SQLCommand.CommandText = " if not exists (select * from sysobjects where name='DOPRAVA_RoutePlan_Log' and xtype='U') "
                    SQLCommand.CommandText &= " CREATE TABLE [dbo].[DOPRAVA_RoutePlan_Log]( "
                    SQLCommand.CommandText &= " [ID] [int] IDENTITY(1,1) NOT NULL, "
                    SQLCommand.CommandText &= " [timestamp] [datetime] NULL, "
                    SQLCommand.CommandText &= " [LogText] [nvarchar](max) NULL "
                    SQLCommand.CommandText &= " ) ON [PRIMARY] "
                    SQLCommand.ExecuteNonQuery()
                    ' Text passes through CorrectSQLString before it is placed inside the quoted
                    ' literal. The timestamp is the client's local time, bound as a parameter.
                    SQLCommand.CommandText = "INSERT INTO DOPRAVA_RoutePlan_Log(timestamp,Logtext) VALUES(@timestamp,'" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Text, 250) & "')"
                    SQLCommand.AddParameter("timestamp", SqlDbType.DateTime, DateTime.Now)
                    SQLCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception

            End Try
        End Sub
    End Class
End Namespace
