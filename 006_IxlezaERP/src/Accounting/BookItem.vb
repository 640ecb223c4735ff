Namespace Accounting

    Public Class BookItem

        ''' <summary>
        ''' Returns a boxed Boolean, False after a logged error.
        ''' </summary>
        Public Shared Function Delete(ByVal ID As Integer) As Object
            Try

                Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                    ' Concatenating an Integer yields only digits and an optional minus sign, so
                    ' an ID of 42 produces the text DELETE ACCOUNTING_Book WHERE ID=42.
                    mySqlCmd.CommandText = "DELETE ACCOUNTING_Book WHERE ID=" & ID

                    mySqlCmd.ExecuteNonQuery()
                End Using

                ' True only means no exception occurred, because the count returned by
                ' ExecuteNonQuery is discarded, so a delete that matches zero rows still reports
                ' success.
                Return True
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

            End Try

            Return False
        End Function

    End Class

End Namespace
