' Static operations on the ACCOUNTING_Book postings. They clear a fiscal year or month, swap one
' account number for another on the left and/or right side under optional filters, and rebuild a
' source record's postings through one of three stored procedures with a configuration ID.
' Failures are logged and turned into False or 0 rather than thrown. Buffer calls the three
' Rebuild methods for each queued item, choosing by its scope source.
Namespace Accounting

    Public Class Book

        ''' <summary>
        ''' Month 0 means the whole fiscal year.
        ''' </summary>
        Public Shared Function Clear(Year As Integer) As Object
            Return Clear(Year, 0)
        End Function

        Public Shared Function Clear(Year As Integer, Month As Integer) As Object
            Try
                Using cmd As New ElvaLia.SQLClient.SQLCommand
                    ' With Month 0 or below, no month filter is appended, so every month of the
                    ' year is deleted. With Month 3, " AND FiscalMonth=3" is added.
                    cmd.CommandText = "DELETE ACCOUNTING_Book WHERE FiscalYear=" & Year & If(Month > 0, " AND FiscalMonth=" & Month, "")

                    cmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)
                End Using

                ' The success flag is returned boxed as Object: True here, False after a logged
                ' exception.
                Return True
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

            Return False
        End Function


        ''' <summary>
        ''' Filter options for ReplaceAccount. IDBranch -1 and FiscalMonth 0 mean the query gets no
        ''' branch or month filter. FiscalYear is always part of the filter. LeftSide and RightSide
        ''' choose which account column is rewritten, and both default to True.
        ''' </summary>
        Public Class ReplaceAccountParams
            Public Property IDBranch As Integer = -1
            Public Property OriginalAccount As Integer = 0
            Public Property NewAccount As Integer = 0
            Public Property FiscalYear As Integer = 0
            Public Property FiscalMonth As Integer = 0
            Public Property LeftSide As Boolean = True
            Public Property RightSide As Boolean = True
        End Class

        Public Shared Function ReplaceAccount(params As ReplaceAccountParams) As Integer
            ' Blocks the calling thread on the async version and returns its count.
            Return ReplaceAccountAsync(params).Result
        End Function

        Public Shared Async Function ReplaceAccountAsync(params As ReplaceAccountParams) As Task(Of Integer)
            ' Stays -1 when both LeftSide and RightSide are False, since neither UPDATE then runs.
            Dim result As Integer = -1
            Try
                Using cmd As New ElvaLia.SQLClient.SQLCommand
                    If params.LeftSide Then
                        cmd.CommandText = "UPDATE     ACCOUNTING_Book" & " " &
                        "SET        AccountLeft=" & params.NewAccount & " " &
                        "WHERE      FiscalYear=" & params.FiscalYear &
                        "            And AccountLeft=" & params.OriginalAccount &
                        "            " & If(params.FiscalMonth > 0, " AND FiscalMonth=" & params.FiscalMonth, "") &
                        "            " & If(params.IDBranch <> -1, " AND IDBranch=" & params.IDBranch, "") & " " & ""

                        ' Holds the number of left-side rows changed.
                        result = Await cmd.ExecuteNonQueryAsync(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)
                    End If
                    If params.RightSide Then
                        cmd.CommandText = "UPDATE     ACCOUNTING_Book" & " " &
                        "SET        AccountRight=" & params.NewAccount & " " &
                        "WHERE      FiscalYear=" & params.FiscalYear &
                        "            And AccountRight=" & params.OriginalAccount &
                        "            " & If(params.FiscalMonth > 0, " AND FiscalMonth=" & params.FiscalMonth, "") &
                        "            " & If(params.IDBranch <> -1, " AND IDBranch=" & params.IDBranch, "") & " " & ""

                        ' Math.Max turns the -1 start into 0 when the left side was skipped. For
                        ' example, 4 left and 3 right updates give 7, while right only with 3
                        ' updates gives 0 + 3 = 3.
                        result = Math.Max(result, 0) + Await cmd.ExecuteNonQueryAsync(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)
                    End If
                End Using
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                ' A failure reports 0, the same value as a run that matched no rows.
                Return 0
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Runs sp_ACCOUNTING_ProcessDocument with the record ID and configuration ID. It reports
        ''' True whenever the call completes without an exception.
        ''' </summary>
        Public Shared Function RebuildDocument(ByVal ID As Integer, ByVal IDConfig As Integer) As Boolean
            Try
                Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                    mySqlCmd.CommandText = "EXEC sp_ACCOUNTING_ProcessDocument " & ID & ", " & IDConfig

                    mySqlCmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)
                    Return True
                End Using
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Same pattern, using sp_ACCOUNTING_ProcessWarehouse for warehouse records.
        ''' </summary>
        Public Shared Function RebuildDeliveryNote(ByVal ID As Integer, ByVal IDConfig As Integer) As Boolean
            Try
                Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                    mySqlCmd.CommandText = "EXEC sp_ACCOUNTING_ProcessWarehouse " & ID & ", " & IDConfig

                    mySqlCmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)
                    Return True
                End Using
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Same pattern, using sp_ACCOUNTING_ProcessPayment for payment records.
        ''' </summary>
        Public Shared Function RebuildPayment(ByVal ID As Integer, ByVal IDConfig As Integer) As Boolean
            Try
                Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                    mySqlCmd.CommandText = "EXEC sp_ACCOUNTING_ProcessPayment " & ID & ", " & IDConfig

                    mySqlCmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.AffectedRecords.variable)
                    Return True
                End Using
            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

            End Try
            Return False
        End Function
    End Class

End Namespace
