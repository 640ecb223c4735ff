' Looks up the branch code for one row of DOPRAVA_CIS_PPL_Branches by its ID through a
' parameterised scalar query, and turns any database failure into a logged error plus an empty
' string.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Transportation.PPL.PPL_MyAPI
Namespace Transportation.PPL
    Public Class PPL
        ''' <summary>Returns branch code of selected poddoprava</summary>
        ''' <param name="IDPoddoprava">ID of poddoprava</param>
        Public Shared ReadOnly Property GetBranchID(IDPoddoprava As Integer) As String
            Get
                Using sc As New SQLClient.SQLCommand
                    Try
                        sc.CommandText = "SELECT BranchID FROM DOPRAVA_CIS_PPL_Branches WITH (NOLOCK) WHERE ID=@ID"
                        sc.AddParameter("ID", SqlDbType.Int, IDPoddoprava)
                        Return sc.ScalarString
                    Catch ex As Exception
                        ' The error is logged, not rethrown, so a caller gets "" and cannot tell a
                        ' failed query from a branch whose code is empty.
                        Ixleza.ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property
    End Class
End Namespace
