' Reads and deletes commission rows in the DOKLADY_Polozky_Commissions table for document items.
' The read property turns each row matched by IDLicenceItem into a CommissionItem marked as
' licence-sourced, and Delete removes a single row by its own ID. Both append the integer argument
' straight into the SQL text and log any exception instead of throwing it.
Imports Ixleza.ElvaLia

Namespace Commissions
    Public Class DocumentCommission
        Inherits UIBase(Of IDocumentCommission)
        ''' <summary>
        ''' Vrátí seznam provizí k položce dokladu
        ''' </summary>
        ''' <param name="ID">ID položky dokladu</param>
        Public Shared ReadOnly Property DocumentItemCommissions(ByVal ID As Integer) As List(Of CommissionItem)
            Get
                ' If an exception occurs, it is logged and the rows gathered so far are returned,
                ' so the caller may receive a partial or empty list.
                Dim ret As New List(Of CommissionItem)
                Try

                    Using SQL As New SQLClient.SQLCommand
                        Dim SQLRet As Microsoft.Data.SqlClient.SqlDataReader
                        SQL.CommandText = "SELECT * FROM DOKLADY_Polozky_Commissions WHERE IDLicenceItem=" & ID
                        SQLRet = SQL.ExecuteReader
                        While SQLRet.Read
                            ' The columns are cast directly, so a NULL in any of them throws and
                            ' ends the reading early.
                            Dim itm As New CommissionItem(CommissionSource.Licence, CType(SQLRet("IDBeneficiaryType"), BeneficiaryTypes), CInt(SQLRet("IDBeneficiary")), CDbl(SQLRet("ValuePercent")), CBool(SQLRet("Guaranteed")), CType(SQLRet("CommissionPriceSource"), CommissionPriceSource))
                            ret.Add(itm)
                        End While
                        SQLRet.Close()
                    End Using

                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
                Return ret
            End Get
        End Property
        Public Shared Function Delete(ID As Integer) As Boolean
            Try

                Using SQL As New SQLClient.SQLCommand
                    ' This filters on the row's own ID, not on IDLicenceItem as the read above
                    ' does.
                    SQL.CommandText = "DELETE DOKLADY_Polozky_Commissions WHERE ID=" & ID
                    SQL.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

                ' False only signals an exception, because the row count from ExecuteNonQuery is
                ' ignored.
                Return False
            End Try
            Return True
        End Function
    End Class
End Namespace
