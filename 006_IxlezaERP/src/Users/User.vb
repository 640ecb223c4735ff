Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Users
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Users
    ''' <summary>
    ''' An instance holds one row of the selectable-user list (ID, display name, selected flag). The
    ''' shared members read and write a user's settings in UZIVATELE by user ID.
    ''' </summary>
    Public Class User
        ''' <summary>
        ''' -1 marks an instance built with the empty constructor and never filled.
        ''' </summary>
        Public ID As Integer = -1
        Public Uzivatel As String = ""
        Public Selected As Boolean = False

        Public Sub New()

        End Sub

        Public Sub New(ID As Integer, Uzivatel As String, Selected As Boolean)
            Me.ID = ID
            Me.Uzivatel = Uzivatel
            Me.Selected = Selected
        End Sub

        ''' <summary>
        ''' Starts from a UserAccessScope whose defaults are -1 and False. It fills the scope from
        ''' the user's settings row, then adds the user's rows from UZIVATELE_AccessToBranch. Errors
        ''' are rethrown to the caller.
        ''' </summary>
        Public Shared Property AccessScope(ID As Integer) As UserAccessScope
            Get
                Dim Scope As New UserAccessScope
                Try
                    Using SQL As New SQLCommand
                        SQL.CommandText = "SELECT set_ID_Stredisko, set_ID_Sklad, set_MenitStredisko,set_MenitSklad " &
                                            "FROM UZIVATELE with (nolock) " &
                                                "WHERE ID=" & ID
                        If SQL.Read Then
                            ' A NULL branch or warehouse reads as -1. If the user has no row, the
                            ' scope keeps its defaults, but the branch query below still runs.
                            Scope.IDBranch = SQL.ReadInt32("set_ID_Stredisko", -1)
                            Scope.IDWarehouse = SQL.ReadInt32("set_ID_Sklad", -1)
                            Scope.AllowBranchSelect = SQL.ReadBoolean("set_MenitStredisko")
                            Scope.AllowWarehouseSelect = SQL.ReadBoolean("set_MenitSklad")
                        End If
                        ' The same command object is reused for the second query, with new command
                        ' text.
                        SQL.CommandText = "SELECT IDBranch FROM UZIVATELE_AccessToBranch WHERE IDUser=" & ID
                        While SQL.Read
                            Scope.AccessibleBranches.Add(SQL.ReadInt32("IDBranch"))
                        End While
                        ' Makes sure the default branch is in the list even though the setter
                        ' never stores it as an access row. Example: default 5 with stored rows
                        ' {3} reads back as {3, 5}.
                        If Scope.IDBranch <> -1 And Not Scope.AccessibleBranches.Contains(Scope.IDBranch) Then
                            Scope.AccessibleBranches.Add(Scope.IDBranch)
                        End If
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try

                Return Scope
            End Get
            Set(value As UserAccessScope)
                ' Runs in two batches. The first deletes all of the user's branch rows and
                ' rewrites the four setting columns. The second inserts the extra branches, so the
                ' list is always replaced, never merged.
                Try
                    Using SQL As New SQLCommand
                        Dim Query As New Query
                        With Query
                            'Stredisko
                            .Append("DELETE UZIVATELE_AccessToBranch WHERE IDUser=" & ID)
                            .Append("UPDATE UZIVATELE SET set_ID_Stredisko=" & value.IDBranch & "  WHERE ID=" & ID)
                            .Append("UPDATE UZIVATELE SET set_ID_Sklad=" & value.IDWarehouse & "  WHERE ID=" & ID)
                            .Append("UPDATE UZIVATELE SET set_MenitStredisko=" & If(value.AllowBranchSelect, 1, 0) & "  WHERE ID=" & ID)
                            .Append("UPDATE UZIVATELE SET set_MenitSklad=" & If(value.AllowWarehouseSelect, 1, 0) & "  WHERE ID=" & ID)
                            SQL.CommandText = .Text
                            SQL.ExecuteNonQuery(3)
                        End With
                        ' An empty list skips the insert batch and leaves the user with no branch
                        ' rows after the DELETE above.
                        If value.AccessibleBranches.Count > 0 Then
                            Query.Clear()
                            For Each IDBranch As Integer In value.AccessibleBranches
                                ' The default branch is skipped because the getter adds it back.
                                ' Writing {3, 5} with default 5 stores only 3 and still reads back
                                ' as {3, 5}.
                                If IDBranch <> value.IDBranch Then
                                    With Query
                                        ' Each branch appends one INSERT ... SELECT of (user ID,
                                        ' branch ID), and all of them are sent as one command.
                                        .Append("INSERT INTO    UZIVATELE_AccessToBranch")
                                        .Append("               (")
                                        .Append("               IDUser").Comma()
                                        .Append("               IDBranch")
                                        .Append("               )")
                                        .Append("SELECT         " & ID).Comma()
                                        .Append("               " & IDBranch)
                                    End With
                                End If
                            Next
                            SQL.CommandText = Query.Text
                            SQL.ExecuteNonQuery(3)
                        End If
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try

            End Set
        End Property

        ''' <summary>
        ''' Reads and writes only set_ID_Stredisko, with -1 as the fallback given to ScalarInt32.
        ''' Setting it leaves the access rows untouched, so AccessScope then reports the new default
        ''' as accessible too.
        ''' </summary>
        Public Shared Property IDBranch(ID As Integer) As Integer
            Get
                Try
                    Using SQL As New SQLCommand
                        SQL.CommandText = "SELECT set_ID_Stredisko FROM UZIVATELE with (nolock) WHERE ID=" & ID
                        Return SQL.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
            Set(value As Integer)
                Try
                    Using SQL As New SQLCommand
                        SQL.CommandText = "UPDATE UZIVATELE SET set_ID_Stredisko=" & value & "  WHERE ID=" & ID
                        SQL.ExecuteNonQuery(3)
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as IDBranch, for the set_ID_Sklad column.
        ''' </summary>
        Public Shared Property IDWarehouse(ID As Integer) As Integer
            Get
                Try
                    Using SQL As New SQLCommand
                        SQL.CommandText = "SELECT set_ID_Sklad FROM UZIVATELE with (nolock) WHERE ID=" & ID
                        Return SQL.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
            Set(value As Integer)
                Try
                    Using SQL As New SQLCommand
                        SQL.CommandText = "UPDATE UZIVATELE SET set_ID_Sklad=" & value & "  WHERE ID=" & ID
                        SQL.ExecuteNonQuery(3)
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End Set
        End Property
        ''' <summary>
        ''' System IDs are answered from SystemUserName without a query. For other IDs, prefix
        ''' title, first name, surname and suffix title are joined with single spaces and the outer
        ''' spaces trimmed. Example: "", "X", "Y", "" gives "X Y".
        ''' </summary>
        Public Shared ReadOnly Property Name(ID As Integer, Optional nulltext As String = "") As String
            Get
                If IsSystem(ID) Then
                    Return SystemUserName(ID)
                Else
                    Dim FullName As String = ""
                    Using SQL = New SQLCommand("SELECT * from UZIVATELE with (nolock) where ID=" & ID)
                        If SQL.Read Then
                            FullName = SQL.Reader("Titul_Pred", "").ToString.Trim & " " & SQL.Reader("Jmeno", "").ToString.Trim & " " & SQL.Reader("Prijmeni", "").ToString.Trim & " " & SQL.Reader("Titul_Za").ToString.Trim
                            FullName = FullName.Trim
                        Else
                            FullName = ""
                        End If
                        ' nulltext replaces the result only when the name came out empty and a
                        ' non-empty nulltext was passed; with the default the caller gets "".
                        If FullName.Length = 0 And nulltext.Length > 0 Then FullName = nulltext
                    End Using
                    Return FullName
                End If
            End Get
        End Property
        ''' <summary>
        ''' A fixed list of negative IDs. Each one has its own case in SystemUserName, so Name never
        ''' falls through to the unknown-user text for them.
        ''' </summary>
        Public Shared ReadOnly Property IsSystem(ID As Integer) As Boolean
            Get
                Select Case ID
                    Case -10, -11, -55, -65, -155, -200, -201, -56, -61 : Return True
                End Select
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property SystemUserName(ID As Integer) As String
            Get
                ' -155 and -55 share one label, and -65 and -61 both map to the same "Partner
                ' (EDI)" text. The final fallback is reached only when this is called directly
                ' with an ID outside the list.
                Select Case ID
                    Case -11 : Return Translator.TranslateObject("Synchronizace spuštěná lokálně")
                    Case -10 : Return Translator.TranslateObject("Ixleza.Server")
                    Case -155, -55 : Return Translator.TranslateObject("Partner (Internet)")
                    Case -200 : Return Translator.TranslateObject("Partner (API)")
                    Case -65 : Return Translator.TranslateObject("Partner (EDI)")
                    Case -201 : Return Translator.TranslateObject("NxDEI (API)")
                    Case -56 : Return Translator.TranslateObject("Účetní zámek")
                    Case -61 : Return Translator.TranslateObject("Partner (EDI)")
                End Select
                Return Translator.TranslateObject("(neznámý uživatel)")
            End Get
        End Property
        ''' <summary>
        ''' Returns SQL text, not data. The LEFT JOIN sets Selected to 1 for rows whose ID is in
        ''' SelectedIDs, and only rows with Je_Uzivatel = 1 are listed. Example: {4, 9} becomes IN
        ''' (4,9).
        ''' </summary>
        Public Shared Function GetSelectableUserNamesSQLString(SelectedIDs As List(Of Integer))
            Dim Q As String = "	SELECT		" &
                                    "v_UZIVATELE_Jmeno.ID								ID, 				" &
                                    "CASE WHEN Selected.ID IS NULL THEN 0 ELSE 1 END		Selected , 				" &
                                    "v_UZIVATELE_Jmeno.Uzivatel							Uzivatel 	" &
                    "FROM		v_UZIVATELE_Jmeno			" &
                            "with (nolock) 	" &
                    "LEFT JOIN	" &
                        "(SELECT ID FROM v_UZIVATELE_Jmeno with (nolock) WHERE ID IN (" & If(SelectedIDs.Count > 0, String.Join(",", SelectedIDs), "-1") & ")) Selected ON Selected.ID = v_UZIVATELE_Jmeno.ID 	" &
                        "WHERE		" &
                            "v_UZIVATELE_Jmeno.Je_Uzivatel = 1 			"
            Return Q
        End Function
        ''' <summary>
        ''' Keys each User by its ID. If any read fails, including Add on a repeated ID, the error
        ''' is logged and an empty dictionary is returned instead of partial rows.
        ''' </summary>
        Public Shared Function GetSelectableUserNamesList(SelectedIDs As List(Of Integer)) As Dictionary(Of Integer, User)
            Try
                Dim List As New Dictionary(Of Integer, User)
                Using SQL = New SQLCommand
                    SQL.CommandText = GetSelectableUserNamesSQLString(SelectedIDs)
                    While SQL.Read
                        List.Add(SQL.ReadInt32("ID"), New User(SQL.ReadInt32("ID"), SQL.ReadString("Uzivatel"), SQL.ReadBoolean("Selected")))
                    End While
                End Using
                Return List
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Dictionary(Of Integer, User)
            End Try
        End Function


    End Class
End Namespace
