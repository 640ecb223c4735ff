' Age-based maintenance of GLOBAL_Email_History. Clear deletes old rows, and ClearContent keeps
' the rows but blanks their EmailContent. Both return the affected count from ExecuteNonQuery(2),
' parsed as an integer, return 0 after a logged error, and allow 900 seconds for large tables.
Imports Ixleza.ERP.Config.Global.Hardware
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia

Namespace Communication.Email
Public Class History
    ''' <summary>
    ''' Clear emails in the history out of the stored time.
    ''' </summary>
    Public Shared Function Clear(DaysPast As Integer) As Integer
        Try
            Using cmd As New SQLCommand
                cmd.CommandTimeout = 900
                ' The cutoff is GetDate moved back DaysPast days at the same time of day. With 30,
                ' anything sent more than 30 days before this moment is removed. With 0,
                ' everything sent before now is removed. A negative value moves the cutoff into
                ' the future.
                cmd.CommandText = "delete GLOBAL_Email_History " &
                                  "where SendingDate < dateadd(day," & DaysPast * (-1) & ",GetDate())"
                Return cmd.ExecuteNonQuery(2).ToString().ToInt32
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Clears the body of the emails.
    ''' </summary>
    Public Shared Function ClearContent(DaysPast As Integer) As Integer
        Try
            Using cmd As New SQLCommand
                cmd.CommandTimeout = 900
                ' Uses the same cutoff rule as Clear, so running ClearContent with a smaller
                ' DaysPast than Clear keeps recent bodies while older rows lose only their
                ' content.
                cmd.CommandText = "update GLOBAL_Email_History set EmailContent = '' " &
                                  "where SendingDate < dateadd(day," & DaysPast * (-1) & ",GetDate())"
                Return cmd.ExecuteNonQuery(2).ToString().ToInt32
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return 0
        End Try
    End Function
End Class
End Namespace
