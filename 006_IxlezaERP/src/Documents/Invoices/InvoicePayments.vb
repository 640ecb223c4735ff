' Shared helpers over the DOKLADY_Uhrady payment rows of one document, each building its SQL text
' with the document ID concatenated in. ClearTemporary zeroes all three amount columns on the rows
' flagged IsTemporary and leaves the rows in place. LastReceivedDate reads the latest payment
' date. Both catch any exception, log it with the current method, and return a failure value
' instead of throwing: False, or Nothing, which for Date is its default value.
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Invoices
    Public Class InvoicePayments

        Public Shared Function ClearTemporary(ByVal IDDocument As Integer) As Boolean
            Try
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE DOKLADY_Uhrady" _
                                    & " SET Castka=0.00, Castka_Cizi=0.00, Castka_Uhrady=0.00" _
                                    & " where ID_Doklad=" & IDDocument & " AND IsTemporary=1 "
                    cmd.ExecuteNonQuery(3)
                    Return True
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Vrací datum posledního přijetí úhrady ke dokladu
        ''' </summary>
        Public Shared ReadOnly Property LastReceivedDate(ByVal IDDocument As Integer) As Date
            Get
                Try
                    Using cmd As New SQLCommand
                        ' Rows whose ID_Uhrada_Typ is KurzovyRozdil or HaleroveDorovnani are
                        ' excluded. When no rows remain, MAX yields NULL and isnull substitutes
                        ' the server's current date and time, so callers get the present moment
                        ' rather than an empty value.
                        cmd.CommandText = "SELECT isnull(MAX(Datum),getdate()) as Datum from DOKLADY_Uhrady with (nolock)" _
                                        & " WHERE ID_Doklad=" & IDDocument _
                                        & " AND ID_Uhrada_Typ not in (" & CInt(Payments.PaymentDocTypes.KurzovyRozdil) & ", " & CInt(Payments.PaymentDocTypes.HaleroveDorovnani) & ") "
                        Return cmd.ScalarDate
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                    Return Nothing
                End Try

            End Get

        End Property

    End Class

End Namespace
