' Reads and writes ERP configuration values with SQL commands built as strings: routing fields of
' a carrier, two global connection IDs, quality level names, and the list of first-level
' warehouses. Global values live in Z_SYSTEM_GLOBAL_SETTING rows keyed by SET_ID. Their setters
' first call _Obsolete.VerifySetID to create the row with a default, then update it. Every call
' opens its own SQLCommand and disposes it with Using, so nothing is held or cached between calls.
' Quality names are stored per ID, and each entry is saved on its own by a delete or an upsert.
Imports Ixleza.ElvaLia.SQLClient

Namespace Config

#Region "Doprava"

    ''' <summary>
    ''' Nastaveni dopravy
    ''' </summary>
    Public Class SettingForDoprava

        ''' <summary>
        ''' Value type holding the three trimmed routing columns of one carrier row. A fresh
        ''' instance has Nothing in each field until the property fills them.
        ''' </summary>
        Structure DopravaRoutingSettings
            ''' <summary>
            ''' Depo svoz
            ''' </summary>
            Dim DepoSvoz As String

            ''' <summary>
            ''' Trasa svoz
            ''' </summary>
            Dim TrasaSvoz As String

            ''' <summary>
            ''' Depo start svoz (kod zeme)
            ''' </summary>
            Dim DepoSvozKodZeme As String
        End Structure

        ''' <summary>
        ''' Looks up the carrier by ID and returns its routing fields trimmed. When no row matches,
        ''' each field is set to an empty string, so callers never get Nothing. Only the first row
        ''' read is used.
        ''' </summary>
        Public Shared ReadOnly Property GetDopravaRoutingSettings(IDDoprava As Integer) As DopravaRoutingSettings
            Get
                Dim ret As DopravaRoutingSettings
                Using cmd As New SQLCommand
                    cmd.CommandText = "SELECT RT_Depo_Svoz,RT_Trasa_Svoz,RT_Kod_Zeme_Start from DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                    If cmd.Read Then
                        ret.DepoSvoz = cmd.Reader("RT_Depo_Svoz").ToString.Trim
                        ret.TrasaSvoz = cmd.Reader("RT_Trasa_Svoz").ToString.Trim
                        ret.DepoSvozKodZeme = cmd.Reader("RT_Kod_Zeme_Start").ToString.Trim
                    Else
                        ret.DepoSvoz = ""
                        ret.TrasaSvoz = ""
                        ret.DepoSvozKodZeme = ""
                    End If
                End Using
                Return ret
            End Get
        End Property
    End Class

#End Region

    Public Class SettingForIxlezaWeb


        Public Shared Property ConnectIDStredisko As Integer
            Get
                Using c As New SQLCommand
                    ' Reads the value stored under SET_ID 20000007, passing 0 to ScalarInt32 as
                    ' the fallback.
                    c.CommandText = "SELECT SET_VALUE from Z_SYSTEM_GLOBAL_SETTING with (nolock) where SET_ID=" & 20000007L
                    Return c.ScalarInt32(0)
                End Using
            End Get
            Set(value As Integer)
                ' Ensures the row exists, inserting -1 if it is missing, before the UPDATE runs.
                ' Without this step the UPDATE would match no row and the new value would be
                ' dropped without any error.
                Ixleza.ERP.Config._Obsolete.VerifySetID(20000007L, "-1")
                Using c As New SQLCommand
                    ' The integer is written as quoted text. For example, value 12 is stored as
                    ' SET_VALUE='12'.
                    c.CommandText = "UPDATE Z_SYSTEM_GLOBAL_SETTING SET SET_VALUE='" & value & "' where SET_ID=" & 20000007L
                    c.ExecuteNonQuery()
                End Using
            End Set
        End Property


        Public Shared Property ConnectIDSklad As Integer
            Get
                Using c As New SQLCommand
                    ' Same read and write pattern as ConnectIDStredisko, but for SET_ID 20000008.
                    c.CommandText = "SELECT SET_VALUE from Z_SYSTEM_GLOBAL_SETTING with (nolock) where SET_ID=" & 20000008L
                    Return c.ScalarInt32(0)
                End Using
            End Get
            Set(value As Integer)
                Ixleza.ERP.Config._Obsolete.VerifySetID(20000008L, "-1")
                Using c As New SQLCommand
                    c.CommandText = "UPDATE Z_SYSTEM_GLOBAL_SETTING SET SET_VALUE='" & value & "' where SET_ID=" & 20000008L
                    c.ExecuteNonQuery()
                End Using
            End Set
        End Property


    End Class


    ''' <summary>
    ''' Nastaveni kvalitat
    ''' </summary>
    Public Class SettingForQualityLevel

        ''' <summary>
        ''' Returns the IDs 0 to 5 with their names, in key order. The derived table of six IDs is
        ''' left-joined to GLOBAL_QualityNames, so an ID with no stored name still appears, carrying
        ''' whatever ReadString yields for NULL.
        ''' </summary>
        Public Shared Function ListOfQualityLevel() As SortedList(Of Integer, String)
            Dim s As New SortedList(Of Integer, String)()
            Using c As New SQLCommand
                Dim d As Ixleza.ERP.Database.Query = New Ixleza.ERP.Database.Query
                d.Append(" SELECT      IDs.ID, QualityName ")
                d.Append(" FROM	    (SELECT 0 AS ID UNION SELECT 1 AS ID UNION SELECT 2 AS ID UNION SELECT 3 AS ID UNION SELECT 4 AS ID UNION SELECT 5 AS ID) IDs ")
                d.Append("     	    LEFT JOIN ")
                d.Append("     	    GLOBAL_QualityNames with (nolock) ON IDs.ID=GLOBAL_QualityNames.ID ")
                c.CommandText = d.Text
                While c.Read
                    ' SortedList.Add throws on a repeated key, so GLOBAL_QualityNames must hold at
                    ' most one row per ID. Two rows for ID 3 would make the join return 3 twice
                    ' and stop the read.
                    s.Add(c.ReadInt32("ID"), c.ReadString("QualityName"))
                End While
            End Using
            Return s
        End Function

        ''' <summary>
        ''' Writes each entry on its own: a blank or Nothing name deletes that ID's row, and any
        ''' other name updates the row or inserts it when missing. IDs absent from the dictionary
        ''' are left untouched.
        ''' </summary>
        Public Shared Sub SaveListOfQualityLevel(List As Dictionary(Of Integer, String))
            Try
                Using c As New SQLCommand()
                    For Each item As KeyValuePair(Of Integer, String) In List
                        Dim key As Integer = item.Key
                        ' Trims the name and turns Nothing into an empty string, so " " and
                        ' Nothing both take the delete branch. For example, {2: " Gold "} saves
                        ' "Gold" under ID 2.
                        Dim name As String = If(item.Value?.Trim(), "")
                        If name.Length = 0 Then
                            c.CommandText = "DELETE GLOBAL_QualityNames WHERE ID=" & key
                        Else
                            ' Doubles single quotes so that a name such as A'B stays inside the
                            ' SQL string literal as A''B.
                            Dim sqlName As String = name.Replace("'", "''")
                            ' IF EXISTS chooses UPDATE or INSERT on the server, so one statement
                            ' covers both new and existing IDs.
                            c.CommandText = "IF EXISTS (SELECT * FROM GLOBAL_QualityNames with (nolock) WHERE ID=" & key & ") " +
                                            "BEGIN " +
                                            "   UPDATE GLOBAL_QualityNames SET QualityName = '" & sqlName & "' WHERE ID=" & key &
                                            " END ELSE BEGIN " +
                                            "   INSERT INTO GLOBAL_QualityNames (ID,QualityName) SELECT " & key & ", '" & sqlName & "' " +
                                            "END "
                        End If
                        c.ExecuteNonQuery(3)
                    Next
                End Using
            Catch ex As Exception
                ' A failure is logged and not rethrown, so the caller is not told. Entries
                ' executed before the failure stay saved, and the remaining ones are skipped.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

    End Class


    ''' <summary>
    ''' Nastaveni skladu
    ''' </summary>
    Public Class SettingForWarehouse

        ''' <summary>
        ''' Flat row for a selectable warehouse; its defaults (-1 and empty strings) mark an unset
        ''' item. FullName joins the name and centre number, so "Main" and "01" give "Main (01)".
        ''' </summary>
        Public Class WarehouseItemSimple
            Public Property WarehouseID As Integer = -1
            Public Property WarehouseName As String = ""
            Public Property CentreNumber As String = ""
            Public Property CentreName As String = ""
            Public Property Selected As Boolean
            Public ReadOnly Property FullName As String
                Get
                    Return WarehouseName & " (" & CentreNumber & ")"
                End Get
            End Property
        End Class


        ''' <summary>
        ''' Lists warehouses with ID_Level=1, each joined to its centre, and marks those whose ID is
        ''' in SelectedIDs. SelectedIDs must not be Nothing once any row comes back, because
        ''' Contains is called for each row.
        ''' </summary>
        Public Shared Function ListOfWarehouses(SelectedIDs As List(Of Integer)) As List(Of WarehouseItemSimple)
            Dim ret As New List(Of WarehouseItemSimple)
            Using cmd As New SQLCommand
                Dim r As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = "SELECT " & vbCrLf &
                              "   PROVOZOVNY_CIS_Sklady.ID as WarehouseID," & vbCrLf &
                              "   PROVOZOVNY_CIS_Sklady.Name as WarehouseName," & vbCrLf &
                              "   PROVOZOVNY_CIS_STREDISKA.Number as CentreNumber," & vbCrLf &
                              "   PROVOZOVNY_CIS_STREDISKA.Nazev as CentreName" & vbCrLf &
                              "   FROM PROVOZOVNY_CIS_Sklady with (nolock) " & vbCrLf &
                              "   LEFT JOIN PROVOZOVNY_CIS_STREDISKA ON PROVOZOVNY_CIS_STREDISKA.ID=PROVOZOVNY_CIS_Sklady.ID_Stredisko " & vbCrLf &
                              "   WHERE ID_Level=1 "

                r = cmd.ExecuteReader

                While r.Read
                    Dim Warehouse_ID As Integer = r("WarehouseID")
                    ' The LEFT JOIN leaves the centre columns NULL for a warehouse without a
                    ' centre. DBNull.ToString gives an empty string, so CentreNumber becomes ""
                    ' and FullName ends in " ()".
                    Dim s As New WarehouseItemSimple With
                        {
                        .WarehouseID = Warehouse_ID,
                        .WarehouseName = r("WarehouseName").ToString.Trim,
                        .CentreNumber = r("CentreNumber").ToString.Trim,
                        .CentreName = r("CentreName").ToString.Trim,
                        .Selected = SelectedIDs.Contains(Warehouse_ID)}

                    ret.Add(s)
                End While
                ' Closes the reader before the Using block disposes the command.
                r.Close()
            End Using
            Return ret
        End Function

    End Class

    ''' <summary>
    ''' Helpers that make sure a setting row exists before other code updates it.
    ''' </summary>
    Public Class _Obsolete

        ''' <summary>
        ''' Inserts a global row holding DefaultValue, passed through CorrectSQLString with limit
        ''' 50, only when the SET_ID is absent; an existing value is kept. ID is a Double, but an
        ''' integral value such as 20000007 still prints without a decimal part in the SQL text.
        ''' </summary>
        Public Shared Sub VerifySetID(ID As Double, DefaultValue As String)
            Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand("IF NOT EXISTS(SELECT * FROM Z_SYSTEM_GLOBAL_SETTING WHERE  SET_ID=" & ID & ") BEGIN " &
                                                            "INSERT INTO Z_SYSTEM_GLOBAL_SETTING (SET_ID,SET_VALUE)  SELECT " & ID & ",'" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DefaultValue, 50) & "' " &
                                                            "END ")
                cmd.ExecuteNonQuery()
            End Using
        End Sub


        ''' <summary>
        ''' Per-user variant: the row in GLOBAL_Setting_User is keyed by both SET_ID and SET_IDUser,
        ''' so each user gets a separate default row.
        ''' </summary>
        Public Shared Sub VerifySetID(ID As Double, IDUzivatel As Integer, DefaultValue As String)
            Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand("IF NOT EXISTS(SELECT * FROM GLOBAL_Setting_User WHERE  SET_ID=" & ID & " AND SET_IDUser=" & IDUzivatel & ") BEGIN " &
                                                            "INSERT INTO GLOBAL_Setting_User (SET_ID, SET_IDUser, SET_VALUE)  SELECT " & ID & "," & IDUzivatel & ",'" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(DefaultValue, 50) & "' " &
                                                            "END ")
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class


End Namespace
