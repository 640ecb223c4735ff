' Runs as an asynchronous, low-impact background process that walks the NOTIFIER_Buffer table and
' turns buffered documents into notifications. Process counts the rows for progress, then reads
' each document ID and type and sends customer orders to ProcessOrder, which executes the
' sp_NOTIFIER_ProcessOrder stored procedure. ProcessOrder is public and shared, so it can also be
' called directly with Recreate to delete a document's existing notification statuses first.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Notifier
    ''' <summary> Proces pro sestavování notifikací </summary>
    Public Class Buffer
        Inherits Processing.ProcessAsyncEx

        ' Definice jména procesu
        Public Sub New()
            MyBase.New(True, "Zpracování mezipaměti notifikací", True, Processing.PerformanceImpact.low)
        End Sub

        ''' <summary> Provede zpracování </summary>
        Protected Overrides Sub Process()
            Using SQL As New ElvaLia.SQLClient.SQLCommand
                Dim dtSTART As Date = Date.Now
                ' The total is counted in a separate query before the rows are read, so it is only
                ' used for progress.
                SQL.CommandText = "SELECT count(*) FROM NOTIFIER_Buffer "
                Dim numTotal As Integer = SQL.ScalarInt32()
                SQL.CommandText = "SELECT IDDocument, IDDocumentType FROM NOTIFIER_Buffer"
                Dim numProc As Integer = 0
                Dim numOK As Integer = 0
                While SQL.Read()
                    ' Progress is reported before the counter is incremented, so with three rows
                    ' the reports read 0, 1 and 2 of 3.
                    ReportProgress(numTotal, numProc, "Item " & numProc & " from " & numTotal)
                    numProc = numProc + 1
                    ' Cancellation is checked after counting, so the row on which it is noticed is
                    ' counted in numProc but never processed.
                    If CancelPending Then
                        Exit While
                    End If

                    Dim IDDocument As Integer = SQL.Reader("IDDocument", -1)
                    Dim DocType As NotifiedDocument = SQL.Reader("IDDocumentType", -1)
                    Dim res As Boolean = False
                    ' Only CustomerOrder is dispatched, and any other document type keeps res
                    ' False and is logged as an error below.
                    Select Case DocType
                        Case NotifiedDocument.CustomerOrder
                            res = ProcessOrder(IDDocument, False)
                    End Select
                    If res = False Then AppendLogErr("Can't process notification buffer item (" & IDDocument & "," & DocType.ToString & ")")
                    If res Then numOK = numOK + 1
                End While
                AppendLog("Notification buffer has processed " & numOK & " documents.")
            End Using
        End Sub

        ''' <summary> Provede založení notifikace </summary>
        ''' <param name="IDDocument"></param>
        ''' <param name="Recreate"></param>
        ''' <returns></returns>
        Public Shared Function ProcessOrder(IDDocument As Integer, Recreate As Boolean) As Boolean
            Try
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    If Recreate Then
                        ' With Recreate, the DELETE and the EXEC are joined into one command text
                        ' and sent in a single ExecuteNonQuery call.
                        SQL.CommandText &= "DELETE NOTIFIER_Statuses WHERE IDDocument=" & IDDocument & " And IDDocumentType=" & Notifier.NotifiedDocument.CustomerOrder & " " & vbCrLf
                    End If
                    SQL.CommandText &= "EXEC sp_NOTIFIER_ProcessOrder " & IDDocument
                    SQL.ExecuteNonQuery(3)
                End Using
                Return True
            Catch ex As Exception
                ' Any exception is logged and turned into False, which Process then reports as a
                ' failed item.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

    End Class


End Namespace
