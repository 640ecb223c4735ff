' Background process that drains the ACCOUNTING_Buffer queue. It counts the rows for progress,
' reads each ID and IDScopeSource pair, and sends the pair to the matching Book rebuild method
' with the IDConfig given at construction. A queue row is deleted only when its rebuild succeeded,
' so failed items stay for a later run. Cancellation is honoured between items, and BufferSize
' reports the current queue length.
Namespace Accounting

    Public Class Buffer
        Inherits Ixleza.ERP.Processing.ProcessAsyncEx

        ''' <summary>
        ''' Set once in the constructor and passed to every rebuild call.
        ''' </summary>
        Public ReadOnly Property IDConfig As Integer = -1
        Public Sub New(IDConfig As Integer)
            MyBase.New(True, Culture.Translation.Translator.TranslateObject("Zpracování účetního zásobníku"), True, Processing.PerformanceImpact.low)
            Me.IDConfig = IDConfig
        End Sub
        Protected Overrides Sub Process()
            Try

                Using cmd As New ElvaLia.SQLClient.SQLCommand
                    cmd.CommandText = "SELECT count(*) FROM ACCOUNTING_Buffer "

                    ' Taken before reading and used only as the progress total, so rows queued
                    ' afterwards are not counted in it.
                    Dim Count As Integer = cmd.ScalarInt32

                    cmd.CommandText = "SELECT ID, IDScopeSource FROM ACCOUNTING_Buffer "
                    Dim cntr As Integer = 0

                    While cmd.Read
                        ' Reports before incrementing, so the first report is item 0 of Count.
                        ReportProgress(Count, cntr, "Item " & cntr & " from " & Count)
                        cntr += 1
                        ' Checked before the current row is processed, so a cancelled row stays
                        ' queued.
                        If CancelPending Then Exit While

                        ' Missing values become -1. A -1 scope matches no Case, result stays
                        ' False, and the row is kept.
                        Dim IDDocument As Integer = CInt(cmd.Reader("ID", -1))
                        Dim ScopeSource As AccountingScopeSources = CType(CInt(cmd.Reader("IDScopeSource", -1)), AccountingScopeSources)
                        Dim result As Boolean = False
                        Select Case ScopeSource
                            Case AccountingScopeSources.documents
                                result = Book.RebuildDocument(IDDocument, IDConfig)
                            Case AccountingScopeSources.warehouse
                                result = Book.RebuildDeliveryNote(IDDocument, IDConfig)
                            Case AccountingScopeSources.payments
                                result = Book.RebuildPayment(IDDocument, IDConfig)
                        End Select

                        ' Deleting only on success leaves failed items in the buffer for the next
                        ' run.
                        If result Then Remove(IDDocument, ScopeSource)
                    End While
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Public Shared Sub Remove(ByVal IDDocument As Integer, ByVal ScopeSource As AccountingScopeSources)
            Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                ' Matches both ID and IDScopeSource, so a same-numbered item from another source
                ' is not removed.
                mySqlCmd.CommandText = "DELETE ACCOUNTING_Buffer WHERE ID=" & IDDocument & " AND IDScopeSource = " & ScopeSource

                mySqlCmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.AffectedRecords.oneAllowed)
            End Using
        End Sub

        Public Shared ReadOnly Property BufferSize As Integer
            Get
                Using mySqlCmd As New ElvaLia.SQLClient.SQLCommand
                    ' Unlike the count in Process, this read uses nolock.
                    mySqlCmd.CommandText = "SELECT Count(*) FROM ACCOUNTING_Buffer with (nolock) "

                    Return mySqlCmd.ScalarInt32

                End Using
            End Get
        End Property

    End Class

End Namespace
