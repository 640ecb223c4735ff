' Deletes netcom_messages rows whose datum is older than a given number of days. The parameterless
' Clear uses 30 days. The count comes from ExecuteNonQuery(2); it is 0 after a logged error, and
' the timeout is 300 seconds.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Communication.Internal
Public Class History
    ''' <summary>
    ''' Cleans up the historical records.
    ''' </summary>
    Public Shared Sub Clear()
        Clear(30)
    End Sub
    ''' <summary>
    ''' Cleans up the historical records.
    ''' </summary>
    Public Shared Function Clear(DaysPast As Integer) As Integer
        Try
            Using cmd As New SQLCommand
                cmd.CommandTimeout = 300
                ' With 30, the cutoff is this moment 30 days back; rows dated exactly at the
                ' cutoff stay.
                cmd.CommandText = "delete netcom_messages where datum <dateadd(day," & DaysPast * (-1) & ",GetDate())"
                Return cmd.ExecuteNonQuery(2).ToString().ToInt32
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return 0
        End Try
    End Function
End Class
End Namespace
