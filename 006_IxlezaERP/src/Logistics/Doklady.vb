' Links invoices and shipment documents to route plans through rows of DOPRAVA_RoutePlan_DocBind,
' each keyed by ID_Doklad and DocType. PlanButtonEnabled and AddDocToPlan resolve a transport
' value with the same per-type queries, and a document is eligible for planning only when that
' value is positive. GetDocInPlan counts existing bindings, RemoveDocFromPlan deletes them, and
' AddDocToPlan inserts one only when none exists yet. Every method opens its own SQLCommand, logs
' exceptions through Logger.LogEx and then returns False or does nothing instead of rethrowing, so
' a caller cannot tell a failure from a negative answer.
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Logistics
    Public Class Doklady
        ''' <summary>
        ''' Answers whether the document has a positive transport value. For invoices that value is
        ''' the SkupinaID of the DOPRAVA_CIS_SeznamDoprav row joined on ID_Doprava; for shipments it
        ''' is ID_Doprava itself. Any other DocType matches no Case, leaves DopravaID at -1 and
        ''' returns False.
        ''' </summary>
        Public Shared Function PlanButtonEnabled(DocID As Integer, DocType As DocType, Optional PlanDocType As PlanDocType = -1) As Boolean
            Using SQLCommand As New SQLCommand
                Dim DataReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                Try
                    Dim DopravaID As Integer = -1
                    Select Case DocType
                        Case Global.Ixleza.ElvaLia.Logistics.DocType.Invoice 'faktura
                            SQLCommand.CommandText &= " Select DOPRAVA_CIS_SeznamDoprav.SkupinaID FROM DOKLADY With (nolock) "
                            SQLCommand.CommandText &= " JOIN DOPRAVA_CIS_SeznamDoprav With (nolock) On DOPRAVA_CIS_SeznamDoprav.ID=DOKLADY.ID_Doprava  "
                            SQLCommand.CommandText &= " WHERE DOKLADY.ID=" & DocID
                            DopravaID = CInt(SQLCommand.ScalarInt32(-1))
                        Case Global.Ixleza.ElvaLia.Logistics.DocType.Shipment 'Prijemka
                            SQLCommand.CommandText &= " Select "
                            ' The CASE folds NULL and non-positive ID_Doprava into -1. For
                            ' example, NULL becomes -1 through isNull, takes the ELSE branch and
                            ' yields False, while an ID_Doprava of 7 passes through and yields
                            ' True.
                            SQLCommand.CommandText &= " Case WHEN isNull(ID_Doprava,-1)>0 THEN ID_Doprava ELSE "
                            SQLCommand.CommandText &= " '-1' "
                            SQLCommand.CommandText &= " END DopravaID "
                            SQLCommand.CommandText &= " FROM DOKLADY_Prijemky With (nolock) "
                            SQLCommand.CommandText &= " LEFT JOIN SYSTEM_Kontakty PRIJEMCE ON  PRIJEMCE.ID=DOKLADY_Prijemky.ID_Prijemce"
                            SQLCommand.CommandText &= " WHERE DOKLADY_Prijemky.ID=" & DocID
                            DopravaID = CInt(SQLCommand.ScalarInt32(-1))
                    End Select
                    ' Only strictly positive values count, so both 0 and -1 mean the document
                    ' cannot be planned.
                    If DopravaID > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Catch ex As Exception
                    ' The error is logged and reported as False, which is the same answer an
                    ' unplanned document gets.
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function
        ''' <summary>
        ''' Returns True when at least one binding row exists for this ID and type. DocType values
        ''' other than Invoice and Shipment skip the query and return False.
        ''' </summary>
        Public Shared Function GetDocInPlan(DocID As Integer, DocType As DocType) As Boolean
            Using SQLCommand As New SQLCommand
                Try
                    Dim docinPlan As Boolean = False

                    Select Case DocType
                        Case Global.Ixleza.ElvaLia.Logistics.DocType.Invoice, Global.Ixleza.ElvaLia.Logistics.DocType.Shipment 'faktura a prijemka
                            SQLCommand.CommandText = "Select count(*) FROM DOPRAVA_RoutePlan_DocBind With (nolock) WHERE ID_Doklad=" & DocID & " And DocType=" & DocType
                            If CInt(SQLCommand.ScalarInt32) > 0 Then docinPlan = True
                    End Select
                    Return docinPlan
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Deletes every binding row for the ID and type, so duplicate rows are removed as well. A
        ''' document that has no binding is not an error, and failures are only logged.
        ''' </summary>
        Public Shared Sub RemoveDocFromPlan(DocID As Integer, DocType As DocType)
            Using SQLCommand As New SQLCommand
                Try
                    SQLCommand.CommandText = "DELETE FROM DOPRAVA_RoutePlan_DocBind WHERE ID_Doklad=" & DocID & " And DocType=" & DocType
                    SQLCommand.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
        Public Shared Sub AddDocToPlan(DocID As Integer, DocType As DocType, Optional TransportGroupID As Integer = -1)
            Using SQLCommand As New SQLCommand
                Try
                    ' A positive TransportGroupID supplied by the caller skips the lookup. The
                    ' default of -1 runs the same per-type query that PlanButtonEnabled uses.
                    If TransportGroupID <= 0 Then
                        Select Case DocType
                            Case Global.Ixleza.ElvaLia.Logistics.DocType.Invoice 'faktura
                                SQLCommand.CommandText &= " Select DOPRAVA_CIS_SeznamDoprav.SkupinaID FROM DOKLADY With (nolock) "
                                SQLCommand.CommandText &= " JOIN DOPRAVA_CIS_SeznamDoprav With (nolock) On DOPRAVA_CIS_SeznamDoprav.ID=DOKLADY.ID_Doprava  "
                                SQLCommand.CommandText &= " WHERE DOKLADY.ID=" & DocID
                                TransportGroupID = CInt(SQLCommand.ScalarInt32(-1))
                            Case Global.Ixleza.ElvaLia.Logistics.DocType.Shipment 'Prijemka
                                SQLCommand.CommandText &= " Select "
                                SQLCommand.CommandText &= " Case WHEN isNull(ID_Doprava,-1)>0 THEN ID_Doprava ELSE "
                                SQLCommand.CommandText &= " '-1' "
                                SQLCommand.CommandText &= " END DopravaID "
                                SQLCommand.CommandText &= " FROM DOKLADY_Prijemky With (nolock) "
                                SQLCommand.CommandText &= " LEFT JOIN SYSTEM_Kontakty PRIJEMCE ON  PRIJEMCE.ID=DOKLADY_Prijemky.ID_Prijemce"
                                SQLCommand.CommandText &= " WHERE DOKLADY_Prijemky.ID=" & DocID
                                TransportGroupID = CInt(SQLCommand.ScalarInt32(-1))
                        End Select
                    End If
                    ' The group value only decides whether the insert happens; it is not written
                    ' to the binding row.
                    If TransportGroupID > 0 Then
                        SQLCommand.CommandText = "Select count(*) FROM DOPRAVA_RoutePlan_DocBind With (nolock) WHERE DocType=" & DocType & " And ID_Doklad=" & DocID
                        Dim DocInPlan As Integer = SQLCommand.ScalarInt32
                        ' Example: DocID 15 passed as Invoice with no binding gives a count of 0.
                        ' AddRow then returns a new ID, say 42, and the UPDATE fills ID_Doklad=15
                        ' and DocType on row 42. A second call finds a count of 1 and adds
                        ' nothing.
                        If DocInPlan <= 0 Then
                            ' The row is created first and filled by the following UPDATE. If that
                            ' UPDATE throws, the exception is only logged, and this method does
                            ' not remove the row that AddRow added.
                            Dim ID As Integer = CInt(Database.Table.AddRow("DOPRAVA_RoutePlan_DocBind"))
                            SQLCommand.CommandText = "UPDATE DOPRAVA_RoutePlan_DocBind Set ID_Doklad=" & DocID & ",DocType=" & DocType & " WHERE ID=" & ID
                            SQLCommand.ExecuteNonQuery()
                        End If
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
    End Class
End Namespace
