' Tracks month-by-month locking of accounting documents, company-wide and per cost center, in
' PERIODY_Uzamceni. The four Lock/Unlock overloads that take a month and year write the flags, and
' every write stamps the current session user and the server time. The per-cost-center overloads
' also recompute a company-wide summary row: 1 means every branch is locked, 2 means only some
' are, and 0 means none. Uzamceno checks those rows for a period or for a document's accounting
' month, and GetStredisko finds the cost center of a payment, item or receipt for such checks.
' Lock(IDDocument) instead sets a flag on a single DOKLADY row.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

''' <summary>
''' Every member is Shared and keeps no state between calls; each one opens its own SQLCommand and
''' builds its SQL by joining integer values into the text.
''' </summary>
Public Class Locking

#Region "--------------TEMP---------DATE-------'/////////////////////////////////////////////'"

    ''' <summary>
    ''' Finds the cost center that governs a record of the given agenda type, so callers can pass it
    ''' to the cost-center checks in Uzamceno.
    ''' </summary>
    Public Shared Function GetStredisko(ID As Integer, Typ As LockingAgendaType) As Integer

        Try
            ' Stays -1 for any agenda type that has no Case below, so such types always report no
            ' cost center.
            Dim IDStredisko As Integer = -1

            ' IDs of zero or below never reach the database and give -1.
            If ID > 0 Then
                Using Com As New SQLCommand
                    Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                    Select Case Typ
                        Case LockingAgendaType.Uhrada
                            Com.CommandText = ""
                            Com.CommandText &= "SELECT  "
                            Com.CommandText &= "DOKLADY.ID_Stredisko  "
                            Com.CommandText &= "FROM DOKLADY_Uhrady with (nolock)  "
                            ' Payments, receipt documents and items carry no cost center of their
                            ' own, so it is read from the parent DOKLADY row they point to.
                            Com.CommandText &= "LEFT JOIN DOKLADY with (nolock) ON DOKLADY.ID=DOKLADY_Uhrady.ID_Doklad  "
                            Com.CommandText &= "WHERE DOKLADY_Uhrady.ID=" & ID
                            IDStredisko = Com.ScalarInt32
                        Case LockingAgendaType.PrijmovyDoklad
                            Com.CommandText = ""
                            Com.CommandText &= "SELECT  "
                            Com.CommandText &= "DOKLADY.ID_Stredisko "
                            Com.CommandText &= "FROM DOKLADY_PrijmoveDoklady with (nolock) "
                            Com.CommandText &= "LEFT JOIN DOKLADY with (nolock) ON DOKLADY.ID=DOKLADY_PrijmoveDoklady.ID_Doklad "
                            Com.CommandText &= "WHERE DOKLADY_PrijmoveDoklady.ID=" & ID
                            IDStredisko = Com.ScalarInt32
                        Case LockingAgendaType.DokladyPolozky
                            Com.CommandText = ""
                            Com.CommandText &= "SELECT  "
                            Com.CommandText &= "DOKLADY.ID_Stredisko "
                            Com.CommandText &= "FROM DOKLADY_Polozky with (nolock) "
                            Com.CommandText &= "LEFT JOIN DOKLADY with (nolock) ON DOKLADY.ID=DOKLADY_Polozky.ID_Doklad "
                            Com.CommandText &= "WHERE DOKLADY_Polozky.ID=" & ID
                            IDStredisko = Com.ScalarInt32
                        ' Receipts store the cost center directly, so no join is needed here.
                        Case LockingAgendaType.Prijemky
                            Com.CommandText = ""
                            Com.CommandText &= "SELECT  "
                            Com.CommandText &= "ID_Stredisko "
                            Com.CommandText &= "FROM DOKLADY_Prijemky with (nolock) "
                            Com.CommandText &= "WHERE ID=" & ID
                            IDStredisko = Com.ScalarInt32
                    End Select
                End Using

                ' Any non-positive lookup result, such as a missing row or a parent without a cost
                ' center, is reported as -1, the value the other members use for "no cost center".
                If IDStredisko > 0 Then
                    Return IDStredisko
                End If
                Return -1
            End If
            Return -1

        Catch ex As Exception
            ' Errors are logged and reported as -1, so a failed lookup looks the same as a record
            ' without a cost center.
            Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Gives the first day of the month after the latest month locked in any PERIODY_Uzamceni row,
    ''' whether company-wide or for a cost center. Unlike the other members it has no Try, so
    ''' database errors reach the caller.
    ''' </summary>
    Public Shared ReadOnly Property MinDate As Date
        Get
            ' The inner queries take the highest locked year, then the highest locked month within
            ' that year, so the result is the latest locked year and month together.
            Using Com As New SQLCommand("SELECT Roky.Rok,Mesice.Mesic FROM (SELECT max(Rok) as Rok FROM PERIODY_Uzamceni with (nolock) WHERE Zamek_Doklady = 1) Roky INNER JOIN (SELECT Max(Mesic) as Mesic,Rok FROM PERIODY_Uzamceni with (nolock) WHERE Zamek_Doklady = 1 GROUP BY Rok) Mesice ON Mesice.Rok=Roky.Rok ")
                Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                DR = Com.ExecuteReader
                If DR.Read = True Then
                    ' A result with a zero or missing year or month falls back to the default
                    ' below.
                    If DR("Rok").ToString.ToInt32 > 0 And DR("Mesic").ToString.ToInt32 > 0 Then
                        Dim Dt As New DateTime
                        ' Starting from DateTime's zero value (year 1, January), adding Rok-1
                        ' years and then Mesic months lands on the month after the locked one. For
                        ' example, Rok=R with Mesic=12 gives 1 January of year R+1.
                        Dt = Dt.AddYears(DR("Rok").ToString.ToInt32 - 1)
                        Return Dt.AddMonths(DR("Mesic").ToString.ToInt32)
                    Else
                        ' The fallback adds 1999 years to DateTime's zero value, which gives the
                        ' start of year 2000.
                        Dim Dt As New DateTime
                        Return Dt.AddYears(1999)
                    End If
                Else
                    Dim Dt As New DateTime
                    Return Dt.AddYears(1999)
                End If
            End Using
        End Get
    End Property

    ''' <summary>
    ''' A period counts as locked for a cost center if the company-wide row for that year and month
    ''' says so, or if that cost center's own row does.
    ''' </summary>
    Public Shared ReadOnly Property Uzamceno(Rok As Integer, Mesic As Integer, IDStredisko As Integer) As Boolean
        Get
            Dim uzz As Boolean = False

            ' The company-wide row is the one whose ID_Stredisko is null or not positive, matching
            ' the -1 that Lock and Unlock write.
            Using Com As New SQLCommand("SELECT Zamek_Doklady FROM PERIODY_Uzamceni with (nolock) WHERE Rok=" & Rok & " AND Mesic=" & Mesic & " AND isNull(ID_Stredisko,0)<=0")
                If Com.ScalarBoolean = True Then
                    uzz = True
                Else
                    ' Cost-center rows are only consulted when a positive cost center is given;
                    ' otherwise the company-wide answer stands.
                    If IDStredisko > 0 Then
                        Com.CommandText = "SELECT Zamek_Doklady FROM PERIODY_Uzamceni with (nolock) WHERE Rok=" & Rok & " AND Mesic=" & Mesic & " AND ID_Stredisko=" & IDStredisko
                        If Com.ScalarInt32 > 0 Then
                            uzz = True
                        Else
                            uzz = False
                        End If
                    Else
                        uzz = False
                    End If
                End If
            End Using
            Return uzz
        End Get
    End Property

    ''' <summary>
    ''' Only the year and month of Datum matter, because locks are kept per month.
    ''' </summary>
    Public Shared ReadOnly Property Uzamceno(Datum As Date, IDStredisko As Integer) As Boolean
        Get
            If Uzamceno(Datum.Year, Datum.Month, IDStredisko) = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the document's accounting month and cost center, not its own UCT_Zamek flag set by
    ''' Lock(IDDocument).
    ''' </summary>
    Public Shared ReadOnly Property Uzamceno(IDDoklad As Integer) As Boolean
        Get
            Try
                Using Com As New SQLCommand("SELECT UCT_Rok, UCT_Mesic, ID_Stredisko FROM DOKLADY with (nolock) WHERE ID=" & IDDoklad)
                    Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                    DR = Com.ExecuteReader
                    If DR.Read = True Then
                        ' A document with a null year or month is reported as unlocked. A null
                        ' cost center checks only the company-wide lock.
                        If Not DR("UCT_Rok") Is DBNull.Value And Not DR("UCT_Mesic") Is DBNull.Value Then
                            If Uzamceno(CInt(DR("UCT_Rok")), CInt(DR("UCT_Mesic")), DR("ID_Stredisko").ToString.ToInt32(-1)) = True Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        ' An ID that matches no document is reported as unlocked, and so is any
                        ' error caught below.
                        Return False
                    End If
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Unlocks one cost center for month M of year Y; note that the month comes before the year. It
    ''' returns False without changes for any cost center not in the company's branch list.
    ''' </summary>
    Public Shared Function Unlock(M As Integer, Y As Integer, IDStredisko As Integer) As Boolean

        Try
            If Company.Branch.BranchListOfCompany.Contains(IDStredisko) = True Then
                Using Com As New SQLCommand
                    Com.CommandTimeout = 90000
                    Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                    ' Reuses that cost center's existing row for the period, or adds one through
                    ' Database.Table.AddRow, which the UPDATE then fills in.
                    Com.CommandText = "SELECT TOP 1 ID FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)=" & IDStredisko
                    Dim newID As Integer = Com.ScalarInt32(-1)
                    If newID <= 0 Then
                        newID = Database.Table.AddRow("PERIODY_Uzamceni")
                    End If
                    Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                    Com.CommandText &= "Rok = " & Y & ","
                    Com.CommandText &= "Mesic = " & M & ","
                    Com.CommandText &= "ID_Stredisko = " & IDStredisko & ","
                    Com.CommandText &= "ID_Odemcel = " & Session.Info.User.ID & ","
                    Com.CommandText &= "Datum_Odemcel = getdate(), "
                    Com.CommandText &= "Zamek_Doklady = 0 "
                    Com.CommandText &= "WHERE ID=" & newID
                    Com.ExecuteNonQuery()

                    ' The company-wide summary becomes 2 if any other cost-center row for the
                    ' period is still locked, and 0 otherwise. For example, with branches 1, 2 and
                    ' 3 all locked, unlocking 2 leaves 1 and 3 locked, so the summary is 2.
                    Dim Zamek As Integer = 0
                    ' This scan must run after the UPDATE above, and it excludes that row, so it
                    ' sees only the other cost centers.
                    Com.CommandText = "SELECT isNull(Zamek_Doklady,0) as Zamek FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND ID<>" & newID & " AND isNull(ID_Stredisko,0)>0"
                    DR = Com.ExecuteReader
                    While DR.Read
                        If DR("Zamek").ToString.ToInt32 <> 0 Then
                            Zamek = 2
                            Exit While
                        End If
                    End While
                    DR.Close()

                    ' The company-wide row is found the same way Uzamceno finds it, and is added
                    ' if missing, so the summary always has a row to land on.
                    Com.CommandText = "SELECT TOP 1 ID FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)<=0"
                    Dim newID2 As Integer = Com.ScalarInt32(-1)
                    If newID2 <= 0 Then
                        newID2 = Database.Table.AddRow("PERIODY_Uzamceni")
                    End If
                    Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                    Com.CommandText &= "Rok = " & Y & ","
                    Com.CommandText &= "Mesic = " & M & ","
                    Com.CommandText &= "ID_Stredisko = -1,"
                    Com.CommandText &= "ID_Odemcel = " & Session.Info.User.ID & ","
                    Com.CommandText &= "Datum_Odemcel = getdate(), "
                    Com.CommandText &= "Zamek_Doklady = " & Zamek & " "
                    Com.CommandText &= "WHERE ID=" & newID2
                    Com.ExecuteNonQuery()
                End Using
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlocks a whole month for the company, including every branch; the month comes before the
    ''' year.
    ''' </summary>
    Public Shared Function Unlock(M As Integer, Y As Integer) As Boolean

        Try
            Using Com As New SQLCommand()
                Com.CommandTimeout = 90000
                Com.CommandText = "SELECT TOP 1 ID FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)<=0"
                Dim newID2 As Integer = Com.ScalarInt32(-1)
                ' A new company-wide row gets its Rok and Mesic here, so the blanket UPDATE below,
                ' which filters on those columns, also covers it.
                If newID2 <= 0 Then
                    newID2 = Database.Table.AddRow("PERIODY_Uzamceni")

                    Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                    Com.CommandText &= "Rok = " & Y & ","
                    Com.CommandText &= "Mesic = " & M & ","
                    Com.CommandText &= "ID_Stredisko = -1,"
                    Com.CommandText &= "ID_Odemcel = " & Session.Info.User.ID & ","
                    Com.CommandText &= "Datum_Odemcel = getdate(), "
                    Com.CommandText &= "Zamek_Doklady = 0 "
                    Com.CommandText &= "WHERE ID=" & newID2
                    Com.ExecuteNonQuery()
                End If

                ' Clears the flag on every row of the period, whether company-wide or for a cost
                ' center, and records who unlocked it.
                Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                Com.CommandText &= "Zamek_Doklady = 0,"
                Com.CommandText &= "ID_Odemcel = " & Session.Info.User.ID & ","
                Com.CommandText &= "Datum_Odemcel = getdate() "
                Com.CommandText &= "WHERE Rok=" & Y & " AND Mesic=" & M
                Com.ExecuteNonQuery()

                ' Branches that had no row for the period get one with the flag cleared, so each
                ' branch in the list ends with an explicit unlocked row.
                For Each stredisko As Integer In Company.Branch.BranchListOfCompany
                    Com.CommandText = "SELECT count(*) FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)=" & stredisko
                    If Com.ScalarInt32 <= 0 Then
                        Dim newID As Integer = Database.Table.AddRow("PERIODY_Uzamceni")
                        Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                        Com.CommandText &= "Rok = " & Y & ","
                        Com.CommandText &= "Mesic = " & M & ","
                        Com.CommandText &= "ID_Stredisko = " & stredisko & ","
                        Com.CommandText &= "ID_Odemcel = " & Session.Info.User.ID & ","
                        Com.CommandText &= "Datum_Odemcel = getdate(), "
                        Com.CommandText &= "Zamek_Doklady = 0 "
                        Com.CommandText &= "WHERE ID=" & newID
                        Com.ExecuteNonQuery()
                    End If
                Next

            End Using
            Return True

        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Locks one cost center for month M of year Y, mirroring the per-cost-center Unlock. It
    ''' returns False for a cost center outside the company's branch list.
    ''' </summary>
    Public Shared Function Lock(M As Integer, Y As Integer, IDStredisko As Integer) As Boolean

        Try
            If Company.Branch.BranchListOfCompany.Contains(IDStredisko) = True Then
                Using Com As New SQLCommand
                    Com.CommandTimeout = 90000
                    Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                    Com.CommandText = "SELECT TOP 1 ID FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)=" & IDStredisko
                    Dim newID As Integer = Com.ScalarInt32(-1)
                    If newID <= 0 Then
                        newID = Database.Table.AddRow("PERIODY_Uzamceni")
                    End If
                    Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                    Com.CommandText &= "Rok = " & Y & ","
                    Com.CommandText &= "Mesic = " & M & ","
                    Com.CommandText &= "ID_Stredisko = " & IDStredisko & ","
                    Com.CommandText &= "ID_Uzamknul = " & Session.Info.User.ID & ","
                    Com.CommandText &= "Datum_Uzamknul = getdate(), "
                    Com.CommandText &= "Zamek_Doklady = 1 "
                    Com.CommandText &= "WHERE ID=" & newID
                    Com.ExecuteNonQuery()

                    ' pocetstred is the number of other branches. The summary stays 1 only if
                    ' every other cost-center row read is locked and their count equals
                    ' pocetstred.
                    Dim Zamek As Integer = 1
                    Dim pocetstred As Integer = Company.Branch.BranchListOfCompany.Count - 1
                    Dim pocetstred1 As Integer = 0
                    Com.CommandText = "SELECT isNull(Zamek_Doklady,0) as Zamek FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND ID<>" & newID & " AND isNull(ID_Stredisko,0)>0"
                    DR = Com.ExecuteReader
                    While DR.Read
                        ' The first row that is not exactly 1, including a 2 or a 0, ends the scan
                        ' and makes the summary 2.
                        If DR("Zamek").ToString.ToInt32 = 1 Then
                            pocetstred1 += 1
                        Else
                            Zamek = 2
                            Exit While
                        End If
                    End While
                    DR.Close()

                    ' A branch with no row for the period lowers the count. For example, with
                    ' branches 1, 2 and 3, locking 3 while only 1 has a locked row gives a count
                    ' of 1 against 2, so the summary is 2. The test compares counts of rows, not
                    ' branch IDs.
                    If pocetstred1 <> pocetstred Then
                        Zamek = 2
                    End If

                    Com.CommandText = "SELECT TOP 1 ID FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)<=0"
                    Dim newID2 As Integer = Com.ScalarInt32(-1)
                    If newID2 <= 0 Then
                        newID2 = Database.Table.AddRow("PERIODY_Uzamceni")
                    End If
                    Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                    Com.CommandText &= "Rok = " & Y & ","
                    Com.CommandText &= "Mesic = " & M & ","
                    Com.CommandText &= "ID_Stredisko = -1,"
                    Com.CommandText &= "ID_Uzamknul = " & Session.Info.User.ID & ","
                    Com.CommandText &= "Datum_Uzamknul = getdate(), "
                    ' The company-wide row receives 1 only when all branches are locked, and 2
                    ' otherwise.
                    Com.CommandText &= "Zamek_Doklady = " & Zamek & " "
                    Com.CommandText &= "WHERE ID=" & newID2
                    Com.ExecuteNonQuery()
                End Using


                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Locks a whole month for the company and every branch, mirroring the company-wide Unlock with
    ''' the flag set to 1.
    ''' </summary>
    Public Shared Function Lock(M As Integer, Y As Integer) As Boolean

        Try
            Using Com As New SQLCommand()
                Com.CommandTimeout = 90000
                Com.CommandText = "SELECT TOP 1 ID FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)<=0"
                Dim newID2 As Integer = Com.ScalarInt32(-1)
                ' As in Unlock, a new company-wide row needs Rok and Mesic set so the period-wide
                ' UPDATE below reaches it.
                If newID2 <= 0 Then
                    newID2 = Database.Table.AddRow("PERIODY_Uzamceni")

                    Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                    Com.CommandText &= "Rok = " & Y & ","
                    Com.CommandText &= "Mesic = " & M & ","
                    Com.CommandText &= "ID_Stredisko = -1,"
                    Com.CommandText &= "ID_Uzamknul = " & Session.Info.User.ID & ","
                    Com.CommandText &= "Datum_Uzamknul = getdate(), "
                    Com.CommandText &= "Zamek_Doklady = 1 "
                    Com.CommandText &= "WHERE ID=" & newID2
                    Com.ExecuteNonQuery()
                End If

                ' Sets the flag on every existing row of the period and records who locked it.
                Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                Com.CommandText &= "Zamek_Doklady = 1,"
                Com.CommandText &= "ID_Uzamknul = " & Session.Info.User.ID & ","
                Com.CommandText &= "Datum_Uzamknul = getdate() "
                Com.CommandText &= "WHERE Rok=" & Y & " AND Mesic=" & M
                Com.ExecuteNonQuery()

                ' Adds a locked row for each branch that has none, so a later per-cost-center
                ' Unlock can find and recompute it.
                For Each stredisko As Integer In Company.Branch.BranchListOfCompany
                    Com.CommandText = "SELECT count(*) FROM PERIODY_Uzamceni WHERE Rok=" & Y & " AND Mesic=" & M & " AND isNull(ID_Stredisko,0)=" & stredisko
                    If Com.ScalarInt32 <= 0 Then
                        Dim newID As Integer = Database.Table.AddRow("PERIODY_Uzamceni")
                        Com.CommandText = "UPDATE PERIODY_Uzamceni SET "
                        Com.CommandText &= "Rok = " & Y & ","
                        Com.CommandText &= "Mesic = " & M & ","
                        Com.CommandText &= "ID_Stredisko = " & stredisko & ","
                        Com.CommandText &= "ID_Uzamknul = " & Session.Info.User.ID & ","
                        Com.CommandText &= "Datum_Uzamknul = getdate(), "
                        Com.CommandText &= "Zamek_Doklady = 1 "
                        Com.CommandText &= "WHERE ID=" & newID
                        Com.ExecuteNonQuery()
                    End If
                Next
            End Using
            Return True

        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Locks a single document through its own UCT_Zamek flag in DOKLADY, independently of the
    ''' period rows.
    ''' </summary>
    Public Shared Function Lock(IDDocument As Integer) As Boolean

        Try
            Using Com As New SQLCommand()
                Com.CommandTimeout = 90000

                ' The isnull(UCT_Zamek,0)=0 filter leaves an already locked document untouched, so
                ' its original lock time and user are kept.
                Com.CommandText = "UPDATE    DOKLADY SET       UCT_Zamek=1,           UCT_Zamek_Datum=GetDate(),           UCT_Zamek_IDUzivatel=" & Session.Info.User.ID & " WHERE     ID =  " & IDDocument & " AND isnull(UCT_Zamek,0)=0 "
                Com.ExecuteNonQuery()
            End Using
            ' Returns True even when no row changed, such as for an unknown ID or an already
            ' locked document; only an exception gives False.
            Return True

        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try

    End Function

#End Region

End Class
