' Resolves an InPost branch code from its row ID in DOPRAVA_CIS_InPost_Branches.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils


Imports Ixleza.ERP.Errors


Namespace Transportation.INPOST

Public Class INPOST

    Public Shared ReadOnly Property GetBranchID(ByVal IDPoddoprava As Integer) As String
        Get
            Using S As New SQLCommand
                Try
                    S.CommandText = "SELECT BranchCode FROM DOPRAVA_CIS_InPost_Branches WITH (NOLOCK) WHERE ID=" & IDPoddoprava

                    ' The Integer ID goes into the query unquoted; any exception is logged and
                    ' gives an empty string.
                    Return S.ScalarString()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Using
        End Get
    End Property


End Class


End Namespace
