Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Users
    Public Class UserAccount

        ''' <summary>
        ''' Reads the account's ID_Skupina. A missing row, NULL or any value of 0 or less gives -1.
        ''' A database error is logged and gives 0, so callers can tell a failure from "no group".
        ''' The outer catch returns -1 only if logging itself throws.
        ''' </summary>
        Public Shared Function IDGroup(ID As Integer) As Integer
            Try
                Try
                    Dim GroupID As Integer
                    Using SQL As New SQLCommand
                        SQL.CommandText = "SELECT		ID_Skupina " &
                                            "FROM			UZIVATELE_Ucty with (nolock) " &
                                            "WHERE		ID=" & ID
                        GroupID = SQL.ScalarInt32(-1)
                        If GroupID > 0 Then Return GroupID
                        Return -1
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return 0
                End Try
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Returns the account's Je_Supervisor value. A failed query is logged and reads as False,
        ''' the same as a non-supervisor account.
        ''' </summary>
        Public Shared ReadOnly Property Supervisor(ID As Integer) As Boolean
            Get
                Dim Je_Supervisor As Boolean
                Try
                    Using SQL As New SQLCommand
                        SQL.CommandText = "SELECT		Je_Supervisor " &
                                        "FROM			UZIVATELE_Ucty with (nolock) " &
                                        "WHERE		ID=" & ID
                        Je_Supervisor = SQL.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
                Return Je_Supervisor
            End Get
        End Property

    End Class
End Namespace
