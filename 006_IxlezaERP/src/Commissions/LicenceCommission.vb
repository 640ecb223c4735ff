' Reads and deletes licence commission data using SQL text built on the ElvaLia SQLCommand
' wrapper. LicenceItemCommissions turns each commission row of one licence item into a
' CommissionItem, adding the price source from the parent licence row. LicenceOverview gets three
' sums for a whole licence in one batch. Delete removes a single configuration row. Each member
' catches and logs its own exceptions and then returns a list, an empty summary or False, so
' callers never get an exception from this class.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Commissions
Public Class LicenceCommission
    Inherits UIBase(Of ILicenceCommission)

    ''' <summary>
    ''' The commissions for given licence item.
    ''' </summary>
    Public Shared ReadOnly Property LicenceItemCommissions(ID As Integer) As List(Of CommissionItem)
        Get
            Dim retList As New List(Of CommissionItem)
            Try
                Using cmd As New SQLCommand
                    ' The subquery uses the same ID as a licence row ID, so every returned row
                    ' carries that row's CommissionPriceSource. An item with no commission rows
                    ' gives an empty list.
                    cmd.CommandText = "SELECT         *, " &
                                      "               (SELECT CommissionPriceSource FROM GLOBAL_Tasks_Licences WHERE ID=" & ID & ") as CommissionPriceSource " &
                                      "FROM           GLOBAL_Tasks_Licences_Commisions " &
                                      "WHERE          IDLicenceItem=" & ID
                    Dim dr = cmd.ExecuteReader
                    Do While dr.Read = True
                        ' Each row becomes one item tagged CommissionSource.Licence, with the
                        ' column values passed to the constructor as read.
                        Dim c As New CommissionItem(CommissionSource.Licence, dr("IDBeneficiaryType"), dr("IDBeneficiary"), dr("ValuePercent"), dr("Guaranteed"), dr("CommissionPriceSource"))
                        retList.Add(c)
                    Loop
                    dr.Close()
                End Using
            Catch ex As Exception
                ' A failure partway through reading still returns the items added before it, not
                ' an empty list.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
            Return retList
        End Get
    End Property

    ''' <summary>
    ''' Totals and commissions overview of given licence.
    ''' </summary>
    ''' <param name="IDLicence">ID pripadu.</param>
    ''' <returns>The overview if it can be read, otherwise an empty summary.</returns>
    Public Shared ReadOnly Property LicenceOverview(IDLicence As Integer) As CommissionSummary
        Get
            Try
                Using cmd As New SQLCommand
                    ' @TotalCD sums the discounted foreign price of licence rows that have at
                    ' least one commission row and are invoiced now, meaning InvoiceFrom is at or
                    ' before now and InvoiceTo is at or after now or null. @Total sums the same
                    ' price over all rows invoiced now. @Commissions sums the resolved foreign
                    ' amounts for the licence. Example: invoiced rows of 100 (with commissions)
                    ' and 50 (without) give Total 150 and TotalCD 100. isnull turns an empty sum
                    ' into 0.00.
                    cmd.CommandText = "DECLARE    @TotalCD decimal (18,4) = isnull((SELECT SUM (Cena_Celkem_PoSleve_Cizi) FROM GLOBAL_Tasks_Licences LEFT JOIN (SELECT Count(ID) as ItemsCount, IDLicenceItem FROM GLOBAL_Tasks_Licences_Commisions group by IDLicenceItem) Commisssions on Commisssions.IDLicenceItem = GLOBAL_Tasks_Licences.ID WHERE ID_Licence=" & IDLicence & " and isnull(Commisssions.ItemsCount,0) > 0 AND (CASE WHEN InvoiceFrom <= GetDate() AND (InvoiceTo >=GetDate() OR InvoiceTo is null) THEN 1 ELSE 0 END) = 1  ),0.00) " &
                                      "DECLARE    @Total decimal (18,4) = isnull((SELECT SUM (Cena_Celkem_PoSleve_Cizi) FROM GLOBAL_Tasks_Licences WHERE ID_Licence=" & IDLicence & " AND (CASE WHEN InvoiceFrom <= GetDate() AND (InvoiceTo >=GetDate() OR InvoiceTo is null) THEN 1 ELSE 0 END) = 1  ),0.00) " &
                                      "DECLARE    @Commissions decimal (18,4) = isnull((SELECT Sum(ValueAmountResolvedForeign)  from dbo.fn_CommissionLicenceItem() WHERE IDLicence = " & IDLicence & "),0.00) " &
                                      "SELECT     @Total as Total, @TotalCD as TotalCD, @Commissions as  Commissions "
                    Dim dr = cmd.ExecuteReader
                    Dim ret As CommissionSummary
                    ' The batch's final SELECT has no FROM and so yields exactly one row; the Else
                    ' branch runs only if the reader returns none.
                    If dr.Read Then
                        ' CDbl turns each decimal(18,4) value into a Double. The argument order is
                        ' Total, TotalCD, Commissions.
                        ret = New CommissionSummary(CDbl(dr("Total")), CDbl(dr("TotalCD")), CDbl(dr("Commissions")))
                    Else
                        ret = New CommissionSummary
                    End If
                    dr.Close()
                    Return ret
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                ' This is the same parameterless summary as the no-row case, so a caller cannot
                ' tell a failed query from a missing result.
                Return New CommissionSummary
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Deletes the commission configuration.
    ''' </summary>
    ''' <param name="ID">The commission configuration ID</param>
    ''' <returns>True if deletion was successfull, otherwise False.</returns>
    Public Shared Function Delete(ID As Integer) As Boolean
        Try
            Using cmd As New SQLCommand
                ' ID here is the commission row's own ID, not the licence item ID used by
                ' LicenceItemCommissions.
                cmd.CommandText = "DELETE GLOBAL_Tasks_Licences_Commisions WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
        ' Returns True whenever no exception occurred, even if no row matched the ID.
        Return True
    End Function

End Class
End Namespace
