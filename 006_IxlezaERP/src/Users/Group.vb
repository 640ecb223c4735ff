Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia

Namespace Users
    ''' <summary>
    ''' Shared lookups over UZIVATELE_Ucty, where a group is itself an account row and its members
    ''' point to it through ID_Skupina.
    ''' </summary>
    Public Class Group

        ''' <summary>
        ''' Returns the Login of the account row with this ID, so a group is shown by its login. An
        ''' unknown ID gives the translated Texts.None text rather than an empty string.
        ''' </summary>
        Public Shared ReadOnly Property Name(ID As Integer) As String
            Get
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    SQL.CommandText = "Select Login from UZIVATELE_Ucty with (nolock) where ID=" & ID
                    If SQL.Read Then
                        Return SQL.ReadString("Login")
                    End If
                    Return Texts.None.Translate()
                End Using
            End Get
        End Property

        Public Shared Function GetList() As List(Of Integer)
            Dim List As New List(Of Integer)
            Try
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    ' Collects the IDs of account rows with ID_Typ=2. On a database error it logs
                    ' and returns the empty list created above.
                    SQL.CommandText = "SELECT  ID FROM UZIVATELE_Ucty with (nolock) WHERE ID_Typ=2 "
                    List = SQL.ExecuteList("ID")
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return List
        End Function

        ''' <summary>
        ''' Lists the account IDs whose ID_Skupina equals IDGroup. A group with no members and a
        ''' failed query both give an empty list; only the failure is logged.
        ''' </summary>
        Public Shared ReadOnly Property UsersInGroup(IDGroup As Integer) As List(Of Integer)
            Get
                Try
                    Using SQL As New ElvaLia.SQLClient.SQLCommand
                        SQL.CommandText = "Select ID FROM UZIVATELE_Ucty WHERE ID_Skupina=" & IDGroup
                        Return SQL.ExecuteList
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Get
        End Property
    End Class

End Namespace
