' Runs a configurable, cancellable, database-wide maintenance job in a fixed order. It first
' deletes orphaned or outdated rows, then reorganizes or rebuilds fragmented indexes table family
' by table family, refreshes stale statistics and empties the trigger-exception log. It can
' finally kill other sessions and shrink the log and data files. Process is the single entry point
' and calls each cleanup or reindex step when its flag in the EngineConfiguration is set. Between
' steps it checks CancelPending, and it reports progress and log lines through the inherited
' AppendLog, AppendLogErr and ReportProgress. The Reindex and Statistics helpers each open their
' own SQLCommand, so they can run while Process still holds an open table-name reader on its own
' command.
Imports System.Threading
Imports Ixleza.ElvaLia.SQLClient

Namespace Database.Maintenance

    ''' <summary>
    ''' Background maintenance process built on ProcessAsyncEx. Every decision about which steps
    ''' run, which timeouts apply and which fragmentation thresholds are used comes from the
    ''' EngineConfiguration given to the constructor.
    ''' </summary>
    Public Class Engine
        Inherits Processing.ProcessAsyncEx
        ''' <summary>
        ''' Holds the settings passed to the constructor. Process, the shrink helpers and
        ''' ReindexTable all read it, and nothing in this class replaces it after construction.
        ''' </summary>
        Private Config As Maintenance.EngineConfiguration = Nothing

        ''' <summary>
        ''' Registers the job with the base process as remote, cancelable and of high performance
        ''' impact, and passes it a fixed display name. It then stores the configuration that every
        ''' later step reads.
        ''' </summary>
        Public Sub New(Cfg As EngineConfiguration)
            MyBase.New(RegisterAsRemote:=True, Name:="Komplexní údržba databáze", Cancelable:=True, Impact:=Processing.PerformanceImpact.high)
            Config = Cfg
        End Sub


        ''' <summary>
        ''' Runs every enabled step in a fixed sequence. Cleanup comes first, then reindexing, then
        ''' statistics and trigger-exception clearing. Finalization (lock killing and shrinking)
        ''' runs after the main Try. A CancelPending check before each step and inside long loops
        ''' leaves the whole method through Exit Sub, which disposes both commands but skips
        ''' finalization and the final 100% progress report. An exception inside a step's own Try is
        ''' only logged, and the next step still runs.
        ''' </summary>
        Protected Overrides Sub Process()

            ' Progress is always reported against this fixed total of 44. Only enabled steps
            ' advance ProcIndex, so with few steps enabled the bar stays low until the final
            ' ReportProgress(100, 100) call.
            Dim ProcTotal As Integer = 44
            Dim ProcIndex As Integer = 0
            ' Runs before the Try, so sessions are killed before any cleanup query starts.
            ' SQLKillLocks swallows its own errors, so this call never stops the job.
            If Config.KillLocksOnStart Then SQLKillLocks()

            Try

                ' Cmd carries the DELETE statements and the table-name readers. CmdI carries the
                ' COUNT and ID-list queries, so a list can be loaded on one command while deletes
                ' run on the other. Both commands stay open for the whole sequence of steps.
                Using Cmd As New SQLCommand
                    Using CmdI As New SQLCommand

                        'ClearInvalidProducts()
                        If Config.ClearInvalidProducts Then
                            Try
                                AppendLog("Clear invalid products")
                                ReportProgress(ProcTotal, ProcIndex, "Clear invalid products")
                                ProcIndex += 1

                                ' Counts level-1 products of type -1 with an empty code. The While
                                ' condition on the next line re-runs this count before every
                                ' delete round.
                                CmdI.CommandText = "SELECT count(ID) FROM SKLAD_Produkty with (nolock) WHERE id_Typ = -1 and id_level = 1  and len(kod_zbozi)= 0"
                                CmdI.CommandTimeout = 90
                                Dim RecTot = 0

                                ' Deletes in rounds of at most 100 rows until the count reaches
                                ' zero. For example, 250 matching rows go in rounds of 100, 100
                                ' and 50, the fourth count returns 0, and RecTot ends at 250.
                                ' Small rounds keep each DELETE short under the 90-second timeout.
                                While CmdI.ScalarInt32 > 0
                                    Cmd.CommandText = "DELETE SKLAD_Produkty WHERE ID IN (SELECT TOP 100 ID FROM SKLAD_Produkty with (nolock) WHERE id_Typ = -1 and id_level = 1  and len(kod_zbozi)= 0) "
                                    Cmd.CommandTimeout = 90
                                    RecTot += Cmd.ExecuteNonQuery()
                                    ' Checked after every round, so a cancel stops a long purge
                                    ' within one round and leaves the whole Process.
                                    If CancelPending Then Exit Sub
                                End While

                                AppendLog("Clear invalid products finished (total " & RecTot & " rows)")

                            Catch ex As Exception
                                ' Logs the error and moves on. One failing step does not stop the
                                ' remaining maintenance steps.
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearInvalidUniparts()
                        If CancelPending Then Exit Sub

                        If Config.ClearInvalidUniparts Then
                            Try
                                AppendLog("Clear empty universal parts")
                                ReportProgress(ProcTotal, ProcIndex, "Clear empty universal parts")
                                ProcIndex += 1

                                ' Deletes e-shop structure connection rows whose ID_Skupina
                                ' matches no row in SKLAD_Produkty. The LEFT JOIN with an IS NULL
                                ' test keeps only the unmatched rows.
                                Cmd.CommandText = "DELETE	SKLAD_Produkty_EshopStructure_Connection FROM	SKLAD_Produkty_EshopStructure_Connection LEFT JOIN SKLAD_Produkty ON SKLAD_Produkty_EshopStructure_Connection.ID_Skupina = SKLAD_Produkty.ID WHERE	SKLAD_produkty.ID is null "
                                Cmd.CommandTimeout = 150
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear empty universal parts finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUnusedNames()
                        If CancelPending Then Exit Sub

                        If Config.ClearUnusedNames Then
                            Try
                                AppendLog("Clear unused names")

                                ReportProgress(ProcTotal, ProcIndex, "Clear unused names")
                                ProcIndex += 1

                                ' Deletes name rows that no level-1 product with ID_Nazev > 0
                                ' references and whose Je_Spravny flag is null or 0. The flag
                                ' keeps marked names even when they are unused. The long
                                ' 1500-second timeout fits a full join against the product table.
                                Cmd.CommandText = "DELETE	SKLAD_CIS_Nazvy  FROM	SKLAD_CIS_Nazvy 		Left Join  		(SELECT DISTINCT ID_Nazev FROM SKLAD_Produkty with (nolock)  where id_level=1 and id_nazev > 0) P on P.ID_Nazev = SKLAD_CIS_Nazvy.ID  WHERE	p.ID_Nazev Is null and isnull(SKLAD_CIS_Nazvy.Je_Spravny,0) = 0 "
                                Cmd.CommandTimeout = 1500
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear unused names finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUnusedSortiments()
                        If CancelPending Then Exit Sub

                        If Config.ClearUnusedSortiments Then
                            Try
                                AppendLog("Clear unused sortiments")

                                ReportProgress(ProcTotal, ProcIndex, "Clear unused sortiments")
                                ProcIndex += 1

                                ' Deletes sortiments that no level-1 product references and that
                                ' no name row still points to. This step runs after the name
                                ' cleanup, so names removed a moment ago no longer keep their
                                ' sortiment alive.
                                Cmd.CommandText = "DELETE		SKLAD_CIS_Sortimenty  FROM		SKLAD_CIS_Sortimenty 			LEFT JOIN 			(SELECT DISTINCT ID_Sortiment FROM SKLAD_Produkty with (nolock) where id_level=1 and id_nazev > 0) P on P.ID_Sortiment = SKLAD_CIS_Sortimenty.ID WHERE		p.ID_Sortiment is null 			AND ID NOT IN (SELECT ID_Sortiment FROM SKLAD_CIS_Nazvy) "
                                Cmd.CommandTimeout = 90
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear unused sortiments finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUnusedSubGroupsCategory1()
                        If CancelPending Then Exit Sub

                        If Config.ClearUnusedSubGroups Then
                            Try
                                AppendLog("Clear unused product subgroups")

                                ReportProgress(ProcTotal, ProcIndex, "Clear unused product subgroups")
                                ProcIndex += 1

                                ' Deletes level-2 product groups (subgroups) that no product uses
                                ' as ID_Podskupina and that no sortiment uses as ID_Skupina.
                                ' Because it runs after the sortiment cleanup, subgroups freed by
                                ' that step are caught in the same run.
                                Cmd.CommandText = "DELETE		SKLAD_CIS_Produktoveskupiny   FROM		SKLAD_CIS_Produktoveskupiny 			LEFT JOIN 			(SELECT DISTINCT ID_Podskupina  FROM SKLAD_Produkty with (nolock) where id_level=1 and id_nazev > 0) P on P.ID_Podskupina = SKLAD_CIS_Produktoveskupiny.ID WHERE		p.ID_Podskupina  is null  			AND SKLAD_CIS_Produktoveskupiny.ID_Level = 2 			AND ID NOT IN (SELECT ID_Skupina FROM SKLAD_CIS_Sortimenty) "
                                Cmd.CommandTimeout = 90
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear unused product subgroups finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUnusedGroupsCategory1()
                        If CancelPending Then Exit Sub

                        If Config.ClearUnusedGroups Then
                            Try
                                AppendLog("Clear unused product groups")

                                ReportProgress(ProcTotal, ProcIndex, "Clear unused product groups")
                                ProcIndex += 1

                                ' Deletes level-1 product groups that no product uses as
                                ' ID_Skupina and that are not the ID_Parent of any remaining
                                ' level-2 group. Running after the subgroup step lets a parent
                                ' whose children were just removed be deleted too. Together the
                                ' names, sortiments, subgroups and groups steps form a cascade
                                ' that would miss rows if run in another order.
                                Cmd.CommandText = "DELETE		SKLAD_CIS_Produktoveskupiny   FROM		SKLAD_CIS_Produktoveskupiny 			LEFT JOIN 			(SELECT DISTINCT ID_Skupina FROM SKLAD_Produkty with (nolock) where id_level=1 and id_nazev > 0) P on P.ID_Skupina = SKLAD_CIS_Produktoveskupiny.ID WHERE		p.ID_Skupina  is null  			AND SKLAD_CIS_Produktoveskupiny.ID_Level = 1 			AND ID NOT IN (SELECT ID_Parent FROM SKLAD_CIS_Produktoveskupiny WHERE ID_Level = 2) "
                                Cmd.CommandTimeout = 90
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear unused product groups finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearMessengerChatHistory()
                        If CancelPending Then Exit Sub

                        If Config.ClearMessengerHistory Then
                            Try
                                Dim Ret = 0

                                AppendLog("Clear messenger history")

                                ReportProgress(ProcTotal, ProcIndex, "Clear messenger history")
                                ProcIndex += 1

                                ' The retention in days comes from configuration. The returned
                                ' count is only written to the log.
                                Ret = Communication.Internal.History.Clear(Config.ClearMessengerHistoryLeaveDays)

                                AppendLog("Clear messenger history finished (total " & Ret & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearEmailHistory()
                        If CancelPending Then Exit Sub

                        If Config.ClearEmailHistory Then
                            Try
                                Dim Ret As Integer = 0

                                AppendLog("Clear e-mail history")
                                ReportProgress(ProcTotal, ProcIndex, "Clear e-mail history")
                                ProcIndex += 1

                                ' Removes e-mail history older than the configured number of days
                                ' to keep. The returned count is only logged.
                                Ret = Communication.Email.History.Clear(Config.ClearEmailHistoryLeaveDays)

                                AppendLog("Clear e-mail history finished (total " & Ret & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        ' ClearEmailHistoryContent()
                        If CancelPending Then Exit Sub

                        If Config.ClearEmailHistoryContent Then
                            Try

                                Dim Ret As Integer = 0

                                AppendLog("Clear e-mail body in e-mail history")
                                ReportProgress(ProcTotal, ProcIndex, "Clear e-mail body in e-mail history")
                                ProcIndex += 1

                                ' Clears only the stored message bodies, using its own retention
                                ' period, which is separate from the full e-mail history deletion
                                ' above.
                                Ret = Communication.Email.History.ClearContent(Config.ClearEmailHistoryContentLeaveDays)

                                AppendLog("Clear e-mail body in e-mail hostiry finished (total " & Ret & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearProductWithoutSupplier
                        If CancelPending Then Exit Sub

                        If Config.ClearProductWithoutSupplier Then
                            Try
                                AppendLog("Clear products without supplier")
                                ReportProgress(ProcTotal, ProcIndex, "Clear products without supplier")
                                ProcIndex += 1

                                ' The ID query below may scan the full product table, so it gets
                                ' 300 seconds. The batched deletes later use the configurable
                                ' timeout instead.
                                CmdI.CommandTimeout = 300

                                ' Picks level-2 products whose supplier ID is positive but matches
                                ' no contact. TOP 100000 caps one run, so any remaining rows are
                                ' handled by later runs.
                                CmdI.CommandText = "SELECT	 TOP 100000	SKLAD_Produkty.ID FROM		SKLAD_Produkty 			LEFT 			JOIN SYSTEM_Kontakty Dodavatele ON Dodavatele.ID= SKLAD_Produkty.ID_Dodavatel WHERE		SKLAD_Produkty.ID_Level = 2 AND SKLAD_Produkty.ID_Dodavatel > 0	AND Dodavatele.ID is null  "
                                Dim ListMax As List(Of Integer) = CmdI.ExecuteList()

                                Dim ListItem As Integer = 0
                                Dim ListBuff As Integer = 0
                                Dim ListBuffText As String = ""
                                ' The timeout setting for replacement cleanup is also used for
                                ' these product deletes.
                                Cmd.CommandTimeout = Config.ClearInvalidReplacingTimeout

                                ' Collects IDs into comma-separated batches. With ListBuff
                                ' counting items already in the text, an ID is appended while
                                ' ListBuff is 0 through 20, so a batch reaches 21 IDs. The 22nd ID
                                ' triggers a DELETE of those 21 and starts a new batch with
                                ' itself. For example, 50 IDs give deletes of 21 and 21 inside the
                                ' loop and 8 after it.
                                For Each Line As Integer In ListMax

                                    If ListBuff = 0 Then
                                        ListBuffText &= Line
                                        ListBuff += 1
                                    ElseIf ListBuff > 0 And ListBuff <= 20 Then
                                        ListBuffText &= ", " & Line
                                        ListBuff += 1
                                    Else
                                        ' The IDs come from an integer list, so the IN clause
                                        ' holds only numbers joined by ", ".
                                        Cmd.CommandText = "DELETE		SKLAD_Produkty WHERE ID in (" & ListBuffText & ") "
                                        Cmd.ExecuteNonQuery()

                                        ListBuffText = Line
                                        ListBuff = 1
                                    End If

                                    ListItem += 1

                                    ' Cancelling inside the batch loop drops the IDs still
                                    ' buffered in ListBuffText. They stay in the table for the
                                    ' next run.
                                    If CancelPending Then Exit Sub
                                Next

                                ' Flushes the last partial batch. For an empty ID list the text is
                                ' still empty, so no DELETE is sent.
                                If ListBuffText.Length > 0 Then
                                    Cmd.CommandText = "DELETE		SKLAD_Produkty WHERE ID in (" & ListBuffText & ") "
                                    Cmd.ExecuteNonQuery()
                                End If

                                ListMax.Clear()

                                ' ListItem counts the IDs read from the query, which is the number
                                ' of rows targeted, not a count returned by the deletes.
                                AppendLog("Clear products without supplier finished (total " & ListItem & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearInvalidReplacing()
                        If CancelPending Then Exit Sub

                        If Config.ClearInvalidReplacing Then
                            Try
                                AppendLog("Clear invalid replacing")
                                ReportProgress(ProcTotal, ProcIndex, "Clear invalid replacing")
                                ProcIndex += 1

                                CmdI.CommandTimeout = Config.ClearInvalidReplacingTimeout
                                ' Selects replacement links whose product or replacement ID is -1
                                ' or points to a product that no longer exists. This query has no
                                ' TOP limit, so every matching link is loaded into memory at once.
                                CmdI.CommandText = "select		SKLAD_Produkty_Nahrady.ID from		SKLAD_Produkty_Nahrady with (nolock)  			LEFT JOIN 			SKLAD_Produkty P1 with (nolock) ON P1.ID = SKLAD_Produkty_Nahrady.ID_Produkt  			LEFT JOIN 			SKLAD_Produkty P2 with (nolock) ON P2.ID = SKLAD_Produkty_Nahrady.ID_Nahrada  WHERE		ID_Produkt = -1 or ID_Nahrada = -1 or p1.ID is null or p2.ID is null "

                                Dim ListMax As List(Of Integer) = CmdI.ExecuteList()
                                Dim ListItem As Integer = 0
                                Dim ListBuff As Integer = 0
                                Dim ListBuffText As String = ""
                                Cmd.CommandTimeout = Config.ClearInvalidReplacingTimeout

                                ' Uses the same batching of up to 21 IDs per DELETE as the
                                ' supplier cleanup above.
                                For Each Line As Integer In ListMax

                                    If ListBuff = 0 Then
                                        ListBuffText &= Line
                                        ListBuff += 1
                                    ElseIf ListBuff > 0 And ListBuff <= 20 Then
                                        ListBuffText &= ", " & Line
                                        ListBuff += 1
                                    Else
                                        Cmd.CommandText = "DELETE		SKLAD_Produkty_Nahrady WHERE ID in (" & ListBuffText & ") "
                                        Cmd.ExecuteNonQuery()

                                        ListBuffText = Line
                                        ListBuff = 1
                                    End If

                                    ListItem += 1

                                    If CancelPending Then Exit Sub
                                Next

                                If ListBuffText.Length > 0 Then
                                    Cmd.CommandText = "DELETE		SKLAD_Produkty_Nahrady WHERE ID in (" & ListBuffText & ") "
                                    Cmd.ExecuteNonQuery()
                                End If

                                ListMax.Clear()

                                AppendLog("Clear invalid replacing (same records) (total " & ListItem & " rows)")

                                ' Second pass: removes links where a product is recorded as its
                                ' own replacement. The affected-row count of this statement is not
                                ' captured.
                                Cmd.CommandText = "DELETE sklad_produkty_nahrady WHERE id_produkt=id_nahrada"
                                Cmd.ExecuteNonQuery()

                                AppendLog("Clear invalid replacing finished (total " & ListItem & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearProductWithoutPrice()
                        If CancelPending Then Exit Sub

                        If Config.ClearProductWithoutPrice Then
                            Try
                                AppendLog("Clear products without price and movement")
                                ReportProgress(ProcTotal, ProcIndex, "Clear products without price and movement")
                                ProcIndex += 1

                                CmdI.CommandTimeout = 500
                                ' Selects up to 100000 level-2 products with a null or zero
                                ' purchase price and no rows in stock cards, document items or
                                ' order items. Each count comes from a grouped subquery, and a
                                ' missing count is treated as 0 through isnull.
                                CmdI.CommandText = "SELECT	TOP 100000 SKLAD_Produkty.ID " & " FROM	SKLAD_Produkty with (nolock)  		LEFT JOIN 		(SELECT Count(ID) as Pocet, ID_Produkt FROM SKLAD_Karty with (nolock) GROUP BY ID_Produkt) SK ON SK.ID_Produkt = SKLAD_Produkty.ID  		LEFT JOIN 		(SELECT Count(ID) as Pocet, ID_Produkt FROM DOKLADY_Polozky with (nolock) GROUP BY ID_Produkt) DP ON DP.ID_Produkt = SKLAD_Produkty.ID  		LEFT JOIN 		(SELECT Count(ID) as Pocet, ID_Produkt FROM OBJEDNAVKY_Polozky with (nolock) GROUP BY ID_Produkt) OP ON OP.ID_Produkt = SKLAD_Produkty.ID  WHERE	SKLAD_Produkty.ID_Level = 2  		AND isnull(SKLAD_Produkty.Cena_Nakupni,0.00) = 0.00  		AND isnull(SK.Pocet,0) = 0 		AND isnull(DP.Pocet,0) = 0 		AND isnull(OP.Pocet,0) = 0 "

                                Dim ListMax As List(Of Integer) = CmdI.ExecuteList()
                                Dim ListItem As Integer = 0
                                Dim ListBuff As Integer = 0
                                Dim ListBuffText As String = ""
                                Cmd.CommandTimeout = Config.ClearInvalidReplacingTimeout

                                ' Same batching of up to 21 IDs per DELETE as the earlier steps.
                                For Each Line As Integer In ListMax

                                    If ListBuff = 0 Then
                                        ListBuffText &= Line
                                        ListBuff += 1
                                    ElseIf ListBuff > 0 And ListBuff <= 20 Then
                                        ListBuffText &= ", " & Line
                                        ListBuff += 1
                                    Else
                                        Cmd.CommandText = "DELETE		SKLAD_Produkty WHERE ID in (" & ListBuffText & ") "
                                        Cmd.ExecuteNonQuery()

                                        ListBuffText = Line
                                        ListBuff = 1
                                    End If

                                    ListItem += 1

                                    If CancelPending Then Exit Sub
                                Next

                                If ListBuffText.Length > 0 Then
                                    Cmd.CommandText = "DELETE		SKLAD_Produkty WHERE ID in (" & ListBuffText & ") "
                                    Cmd.ExecuteNonQuery()
                                End If

                                ListMax.Clear()

                                AppendLog("Clear products without price And movement finished")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUnusedPrices()
                        If CancelPending Then Exit Sub

                        If Config.ClearUnusedPrices Then
                            Try
                                AppendLog("Clear unused prices")
                                ReportProgress(ProcTotal, ProcIndex, "Clear unused prices")
                                ProcIndex += 1
                                Cmd.CommandTimeout = 1500
                                ' Deletes price rows whose product no longer exists. It runs after
                                ' the product deletions above, so prices of products removed
                                ' earlier in this run are included.
                                Cmd.CommandText = "DELETE SKLAD_Produkty_Ceny FROM SKLAD_Produkty_Ceny LEFT JOIN SKLAD_Produkty On SKLAD_Produkty.ID=SKLAD_Produkty_Ceny.ID_Produkt where   SKLAD_Produkty.ID Is null "
                                Dim Records = Cmd.ExecuteNonQuery(3)

                                ' Checked after the single long DELETE has finished, so a cancel
                                ' here only skips the log line and the steps that follow.
                                If CancelPending Then Exit Sub
                                AppendLog("Clear unused prices finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearInvalidMinicross()
                        If CancelPending Then Exit Sub

                        If Config.ClearInvalidMinicross Then
                            Try
                                AppendLog("Clear invalid minicross items (without existing product)")
                                ReportProgress(ProcTotal, ProcIndex, "Clear invalid minicross items (without existing product)")
                                ProcIndex += 1

                                CmdI.CommandTimeout = 300
                                ' First pass: cross rows whose ID_Produkt matches no product.
                                CmdI.CommandText = "Select SYSTEM_Kontakty_Cross.ID" & " FROM	SYSTEM_Kontakty_Cross With (nolock) LEFT JOIN	SKLAD_Produkty With (nolock) On SKLAD_Produkty.ID = SYSTEM_Kontakty_Cross.ID_Produkt where	SKLAD_Produkty.ID Is null "

                                Dim ListMax As List(Of Integer) = CmdI.ExecuteList()
                                Dim ListItem As Integer = 0
                                Dim ListBuff As Integer = 0
                                Dim ListBuffText As String = ""

                                Cmd.CommandTimeout = Config.ClearInvalidReplacingTimeout

                                ' Same batching of up to 21 IDs per DELETE.
                                For Each Line As Integer In ListMax

                                    If ListBuff = 0 Then
                                        ListBuffText &= Line
                                        ListBuff += 1
                                    ElseIf ListBuff > 0 And ListBuff <= 20 Then
                                        ListBuffText &= ", " & Line
                                        ListBuff += 1
                                    Else
                                        Cmd.CommandText = "DELETE		SYSTEM_Kontakty_Cross WHERE ID In (" & ListBuffText & ") "
                                        Cmd.ExecuteNonQuery()

                                        ListBuffText = Line
                                        ListBuff = 1
                                    End If

                                    ListItem += 1

                                    If CancelPending Then Exit Sub
                                Next

                                If ListBuffText.Length > 0 Then
                                    Cmd.CommandText = "DELETE		SYSTEM_Kontakty_Cross WHERE ID In (" & ListBuffText & ") "
                                    Cmd.ExecuteNonQuery()
                                End If

                                ListMax.Clear()
                                AppendLog("Clear invalid minicross items (without existing product) finished (total " & ListItem & " rows)")
                                AppendLog("Clear invalid minicross items (without supplier)")
                                CmdI.CommandTimeout = 300
                                ' Second pass: cross rows whose id_kontakt matches no contact. The
                                ' list and the counters are reset below so the log shows this
                                ' pass's count on its own.
                                CmdI.CommandText = "Select  SYSTEM_Kontakty_Cross.ID" & " FROM	SYSTEM_Kontakty_Cross With (nolock) LEFT JOIN	SYSTEM_Kontakty With (nolock) On SYSTEM_Kontakty.ID = SYSTEM_Kontakty_Cross.id_kontakt where	SYSTEM_Kontakty.ID Is null  "
                                ListMax = CmdI.ExecuteList()

                                ListItem = 0
                                ListBuff = 0
                                ListBuffText = ""
                                Cmd.CommandTimeout = Config.ClearInvalidReplacingTimeout

                                For Each Line As Integer In ListMax

                                    If ListBuff = 0 Then
                                        ListBuffText &= Line
                                        ListBuff += 1
                                    ElseIf ListBuff > 0 And ListBuff <= 20 Then
                                        ListBuffText &= ", " & Line
                                        ListBuff += 1
                                    Else
                                        Cmd.CommandText = "DELETE		SYSTEM_Kontakty_Cross WHERE ID In (" & ListBuffText & ") "
                                        Cmd.ExecuteNonQuery()

                                        ListBuffText = Line
                                        ListBuff = 1
                                    End If

                                    ListItem += 1

                                    If CancelPending Then Exit Sub
                                Next

                                If ListBuffText.Length > 0 Then
                                    Cmd.CommandText = "DELETE		SYSTEM_Kontakty_Cross WHERE ID In (" & ListBuffText & ") "
                                    Cmd.ExecuteNonQuery()
                                End If

                                ListMax.Clear()
                                AppendLog("Clear invalid minicross items (without supplier) finished (total " & ListItem & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearShopBasket()
                        If CancelPending Then Exit Sub

                        If Config.ClearShopBasket Then
                            Try
                                AppendLog("Clear shop basket")

                                ReportProgress(ProcTotal, ProcIndex, "Clear shop basket")
                                ProcIndex += 1

                                ' Removes basket rows that already belong to an order
                                ' (ID_Objednavka > 0) and were inserted at least one month ago.
                                ' Baskets without an order are kept regardless of age.
                                Cmd.CommandText = "DELETE SHOP_Basket WHERE ID_Objednavka > 0 And DateInserted <= DATEADD (MONTH ,-1, GetDate()) "
                                Cmd.CommandTimeout = 150
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear shop basket finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUserRightsHistory()
                        If CancelPending Then Exit Sub

                        If Config.ClearUserRightsHistory Then
                            Try
                                AppendLog("Clear user rights history")
                                ReportProgress(ProcTotal, ProcIndex, "Clear user rights history")
                                ProcIndex += 1

                                ' Keeps user rights access records from the last three months.
                                Cmd.CommandText = "DELETE UZIVATELE_Opravneni_Pristupy WHERE Datum <= DATEADD (MONTH ,-3, GetDate()) "
                                Cmd.CommandTimeout = 150
                                Dim Records = Cmd.ExecuteNonQuery()
                                AppendLog("Clear user rights history finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearUserLoginHistory()
                        If CancelPending Then Exit Sub

                        If Config.ClearUserLoginHistory Then
                            Try
                                AppendLog("Clear user login history")
                                ReportProgress(ProcTotal, ProcIndex, "Clear user login history")
                                ProcIndex += 1

                                ' Keeps login records whose Datum_In is within the last two years.
                                Cmd.CommandText = "DELETE UZIVATELE_Prihlaseni WHERE Datum_In <= DATEADD (YEAR ,-2, GetDate()) "
                                Cmd.CommandTimeout = 150
                                Dim Records = Cmd.ExecuteNonQuery()

                                AppendLog("Clear user login history finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearSystemChangeLog()
                        If CancelPending Then Exit Sub

                        If Config.ClearChangeLog Then
                            Try
                                AppendLog("Clear change log")
                                ReportProgress(ProcTotal, ProcIndex, "Clear change log")
                                ProcIndex += 1

                                ' Keeps change log entries from the last year.
                                Cmd.CommandText = "DELETE GLOBAL_ChangeLog  WHERE LogDate <= DATEADD (Year ,-1, GetDate()) "
                                Cmd.CommandTimeout = 150
                                Dim Records = Cmd.ExecuteNonQuery()
                                AppendLog("Clear change log finished (total " & Records & " rows)")
                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearSearchHistory()
                        If CancelPending Then Exit Sub

                        If Config.ClearManagerSearchHistory Then
                            Try
                                AppendLog("Clear manager search history")
                                ReportProgress(ProcTotal, ProcIndex, "Clear manager search history")
                                ProcIndex += 1

                                ' Keeps manager search history from the last three months.
                                Cmd.CommandText = "DELETE GLOBAL_ManagerSearchHistory WHERE Datum <= DATEADD (MONTH ,-3, GetDate()) "
                                Cmd.CommandTimeout = 150
                                Dim Records = Cmd.ExecuteNonQuery()
                                AppendLog("Clear manager search history finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ClearSystemBasket()
                        If CancelPending Then Exit Sub

                        If Config.ClearSystemBasket Then
                            ' Any configured value of 1 or below becomes 1, and larger values pass
                            ' through. For example, 0 gives 1 and 7 gives 7. The DELETE then uses
                            ' DATEADD(Day, -7, GetDate()) and keeps only the last seven days.
                            Dim DayInterval = If(Config.ClearSystemBasketLeaveDays > 1, Config.ClearSystemBasketLeaveDays, 1)
                            If DayInterval = 0 Then DayInterval = 2

                            Try
                                AppendLog("Clear system basket")
                                ReportProgress(ProcTotal, ProcIndex, "Clear system basket")
                                ProcIndex += 1

                                ' DayInterval is an integer, so only a signed number is inserted
                                ' into the SQL text. The 3000-second timeout allows for a large
                                ' basket table.
                                Cmd.CommandText = "DELETE SKLAD_Kosik WHERE Datum <= DATEADD (Day , " & CInt(DayInterval * -1) & ", GetDate()) "
                                Cmd.CommandTimeout = 3000
                                Dim Records = Cmd.ExecuteNonQuery()
                                AppendLog("Clear system basket finished (total " & Records & " rows)")

                            Catch ex As Exception
                                AppendLogErr("Error " & ex.ToString & ")")
                            End Try
                        End If

                        'ReindexOther()
                        If CancelPending Then Exit Sub

                        ' Each reindex step below follows one pattern. It lists the base tables of
                        ' the current database whose names start with a given prefix, in name
                        ' order, and passes each table to ReindexTable with a timeout. This step
                        ' has no Try of its own, so an error in the listing query reaches the
                        ' outer Catch and ends the remaining steps.
                        If Config.ReindexOther Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex lists")
                            ProcIndex += 1

                            ' The database name is placed inside a string literal, so its single
                            ' quotes are doubled. Without that, a name containing an apostrophe
                            ' would break the query.
                            Cmd.CommandText = "Select		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'a_Ciselnik%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ' ReindexTable opens its own SQLCommand, so this reader on Cmd
                                ' stays open while each table is processed. ReindexTable catches
                                ' its own errors, so one failing table does not end the loop.
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexBank()
                        If CancelPending Then Exit Sub

                        If Config.ReindexOtherBank Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex banks")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'BANKA%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexCross()
                        If CancelPending Then Exit Sub

                        If Config.ReindexCross Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex cross")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'CROSS%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexDocuments()
                        If CancelPending Then Exit Sub

                        If Config.ReindexDocuments Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex documents")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'DOKLADY%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ' Document tables use their own configurable timeout instead of
                                ' the fixed 300 seconds.
                                ReindexTable(Cmd.Reader("TABLE_NAME"), Config.ReindexDocumentsTimeout)
                            Loop

                        End If

                        'ReindexTransportation()
                        If CancelPending Then Exit Sub

                        If Config.ReindexTransport Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex transports")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'DOPRAVA%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexFiles()
                        If CancelPending Then Exit Sub

                        If Config.ReindexFiles Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex DMS")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'FILES%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ' File tables get their own configurable timeout.
                                ReindexTable(Cmd.Reader("TABLE_NAME"), Config.ReindexFilesTimeout)
                            Loop

                        End If

                        'ReindexGlobal()
                        If CancelPending Then Exit Sub

                        If Config.ReindexGlobal Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex globals")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'GLOBAL%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexIntrastat()
                        If CancelPending Then Exit Sub

                        If Config.ReindexIntrastat Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex intrastat")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'INTRASTAT%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexProperty()
                        If CancelPending Then Exit Sub

                        If Config.ReindexProperty Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex properties")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'MAJETEK%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexMobile()
                        If CancelPending Then Exit Sub

                        If Config.ReindexMobile Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex mobiles")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'MOBILE%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop
                        End If

                        'ReindexNetcom()
                        If CancelPending Then Exit Sub

                        If Config.ReindexNetcom Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex netcom")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'NETCOM%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexOrders()
                        If CancelPending Then Exit Sub

                        If Config.ReindexOrders Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex orders")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'OBJEDNAVKY%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ' Order tables use their configurable timeout.
                                ReindexTable(Cmd.Reader("TABLE_NAME"), Config.ReindexOrdersTimeout)
                            Loop

                        End If

                        'ReindexPrint()
                        If CancelPending Then Exit Sub

                        If Config.ReindexPrint Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex printing")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'PRINT%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexProject()
                        If CancelPending Then Exit Sub

                        If Config.ReindexProject Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex project")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'PROJECT%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexShop()
                        If CancelPending Then Exit Sub

                        If Config.ReindexShop Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex shop")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'SHOP%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 300)
                            Loop

                        End If

                        'ReindexPartners()
                        If CancelPending Then Exit Sub

                        If Config.ReindexPartners Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex partners")
                            ProcIndex += 1

                            ' In LIKE, the underscore matches any single character, so this
                            ' pattern matches 'SYSTEM' followed by any character and then
                            ' 'Kontakty'. These tables get a fixed 3600-second timeout.
                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'SYSTEM_Kontakty%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ReindexTable(Cmd.Reader("TABLE_NAME"), 3600)
                            Loop

                        End If

                        'ReindexAccounting()
                        If CancelPending Then Exit Sub

                        If Config.ReindexAccounting Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex accounting")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'UCTO%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ' Accounting tables use their configurable timeout.
                                ReindexTable(Cmd.Reader("TABLE_NAME"), Config.ReindexAccountingTimeout)
                            Loop

                        End If

                        'ReindexWarehouse()
                        If CancelPending Then Exit Sub

                        If Config.ReindexWarehouse Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex warehouse")
                            ProcIndex += 1

                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			TABLE_NAME Like 'SKLAD%' ORDER BY	TABLE_NAME "

                            Do While Cmd.Read
                                ' Warehouse tables use their configurable timeout.
                                ReindexTable(Cmd.Reader("TABLE_NAME"), Config.ReindexWarehouseTimeout)
                            Loop

                        End If

                        'ReindexExtensions()
                        If CancelPending Then Exit Sub

                        If Config.ReindexExtensions Then
                            ReportProgress(ProcTotal, ProcIndex, "Reindex extensions")
                            ProcIndex += 1

                            ' Because the underscore in LIKE matches any single character, 'EXT_%'
                            ' matches any name starting with EXT plus at least one character.
                            ' '_EXT_%' matches names with one leading character before EXT. These
                            ' tables use the warehouse timeout.
                            Cmd.CommandText = "SELECT		TABLE_NAME FROM		INFORMATION_SCHEMA.TABLES WHERE		TABLE_TYPE = 'BASE TABLE' AND 			TABLE_CATALOG='" & Cmd.Connection.Database.Replace("'", "''") & "' and 			(TABLE_NAME Like 'EXT_%' OR TABLE_NAME Like '_EXT_%') ORDER BY	TABLE_NAME "

                            Do While Cmd.Read()
                                ReindexTable(Cmd.Reader("TABLE_NAME"), Config.ReindexWarehouseTimeout)
                            Loop

                        End If

                        'StatisticsUpdate()
                        If CancelPending Then Exit Sub

                        If Config.UpdateStatistics Then
                            ReportProgress(ProcTotal, ProcIndex, "Updating statistics")
                            ProcIndex += 1
                            ' Refreshes every statistic with at least 10 row modifications whose
                            ' last update is at least two hours old, using the configured scan
                            ' option.
                            StatisticsUpdate(Config.UpdateStatisticsOption)

                        End If

                        'ClearTriggerExceptions()
                        If CancelPending Then Exit Sub

                        If Config.ClearTriggerExceptions Then
                            ReportProgress(ProcTotal, ProcIndex, "Trigger exceptions clearing")
                            ProcIndex += 1

                            AppendLog("Clear trigger exceptions")

                            Dim Records = 0
                            ' Removes every row of the trigger exception table with no filter.
                            ' This step has no Try of its own, so an error here goes to the outer
                            ' Catch and skips the success message.
                            Cmd.CommandText = "DELETE GLOBAL_TriggerException  "
                            Cmd.CommandTimeout = 90
                            Records += Cmd.ExecuteNonQuery()

                            AppendLog("Clear trigger exceptions (total " & Records & " rows)")

                        End If

                        ' Reached only when no exception escaped to the outer Catch and no cancel
                        ' caused an early exit.
                        AppendLog("Maintenance finished succesfull.")

                    End Using
                End Using

            Catch ex As Exception
                ' An exception while a cancel is pending is logged as an abort, not an error. Only
                ' a real failure is sent to the central error logger with the method context.
                If Not CancelPending Then
                    AppendLogErr("Maintenance finished with error.")
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Else
                    AppendLogErr("Maintenance aborted.")
                End If
            End Try

            ' Runs after the main Try whether or not a step failed. A cancel that left through
            ' Exit Sub skips this part.
            If Config.KillLocksBeforeShrink Then
                ReportProgress(ProcTotal, ProcIndex, "Finalize")
                ProcIndex += 1
                ' Kills the other sessions before shrinking, so open transactions in those
                ' sessions no longer hold the files.
                SQLKillLocks()
            End If


            If Config.AutoShrinkDB Then
                ReportProgress(ProcTotal, ProcIndex, "Finalize")
                ProcIndex += 1
                ' Shrinks the log file first. The data file shrink follows only when its own flag
                ' is set.
                SQLShrink()
            End If

            If Config.AutoShrinkDBData Then
                ReportProgress(ProcTotal, ProcIndex, "Finalize")
                ProcIndex += 1
                SQLShrinkData()
            End If

            ' Forces the bar to 100% no matter how far ProcIndex got. The short sleep gives the
            ' progress display time to show it before the method returns.
            ReportProgress(100, 100, "Finished")
            System.Threading.Thread.Sleep(500)

        End Sub
        ''' <summary>
        ''' Kills every other session connected to this database except the current one and any
        ''' session running BACKUP DATABASE. Any error leaves the method silently, so a failed kill
        ''' never interrupts maintenance or reaches the log.
        ''' </summary>
        Private Sub SQLKillLocks()

            Try
                Try

                    Using Cmd = New SQLCommand
                        ' The pause before and after the kill gives sessions time to settle before
                        ' the batch runs and before the next step connects.
                        System.Threading.Thread.Sleep(1000)
                        Cmd.CommandTimeout = 5
                        ' Builds one string of "kill <spid>;" statements from master..sysprocesses
                        ' for the current database ID and runs it with dynamic EXEC. The
                        ' quote-escaped database name is placed inside db_id(). The 5-second
                        ' timeout keeps the call short.
                        Cmd.CommandText = "declare @kill varchar(8000) = ''select @kill=@kill+'kill '+convert(varchar(5),spid)+';' from master..sysprocesses where ltrim(rtrim(cmd)) != 'BACKUP DATABASE' AND dbid=db_id('" & Cmd.Connection.Database.Replace("'", "''") & "') and spid not in (select @@spid) ; exec (@kill) "
                        Cmd.ExecuteNonQuery(10)
                        System.Threading.Thread.Sleep(1000)
                        AppendLog("TSQL KillProcesses: Completed successfull")
                    End Using

                Catch e As Exception
                    Exit Sub

                End Try

            Finally

            End Try
        End Sub
        ''' <summary>
        ''' Shrinks the transaction log file of the current database. The file is found in
        ''' sys.database_files by type 1, which is the log. Errors go to the central logger and do
        ''' not stop the job.
        ''' </summary>
        Private Sub SQLShrink()
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = Config.AutoShrinkDBTimeout
                    ' The database name sits inside brackets inside a quoted EXEC string, so
                    ' closing brackets are doubled first and single quotes after. The USE runs
                    ' inside the dynamic batch, so DBCC SHRINKFILE targets this database's file
                    ' ID.
                    Cmd.CommandText = "EXEC ( 'USE [" & Cmd.Connection.Database.Replace("]", "]]").Replace("'", "''") & "] ; DECLARE @LogID int; SET @LogID = (SELECT file_id FROM sys.database_files WHERE  type = 1) ;  DBCC SHRINKFILE(@LogID) ');"
                    Cmd.ExecuteNonQuery(3)
                    AppendLog("TSQL Auto shrink database log: completed successfull")
                End Using
            Catch e As Exception
                Errors.Logger.LogEx(e, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Same method as SQLShrink, but it targets the data file, found by type 0 in
        ''' sys.database_files. It uses the same configurable timeout.
        ''' </summary>
        Private Sub SQLShrinkData()
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = Config.AutoShrinkDBTimeout
                    Cmd.CommandText = "EXEC ( 'USE [" & Cmd.Connection.Database.Replace("]", "]]").Replace("'", "''") & "] ; DECLARE @DataID int; SET @DataID = (SELECT file_id FROM sys.database_files WHERE  type = 0) ;  DBCC SHRINKFILE(@DataID) ');"
                    Cmd.ExecuteNonQuery(3)
                    AppendLog("TSQL Auto shrink database data: completed successfull")
                End Using
            Catch e As Exception
                Errors.Logger.LogEx(e, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Convenience overload that applies the configured index maintenance method to the table.
        ''' </summary>
        Private Sub ReindexTable(Table As String, TimeoutSec As Integer)
            ReindexTable(Table, TimeoutSec, Config.IndexMaintenanceMethod)
        End Sub
        ''' <summary>
        ''' Processes every index of one table, choosing by its fragmentation percent and the two
        ''' configured thresholds. For example, with Minor 10 and Major 30, an index at 5% is
        ''' skipped and one at 20% is reorganized. One at 45% is rebuilt under Rebuild but skipped
        ''' under Reorganize. Any exception ends the work on that table, and only its message is
        ''' logged together with the timeout used.
        ''' </summary>
        Private Sub ReindexTable(Table As String, TimeoutSec As Integer, Method As IndexMaintenanceMethods)
            Try
                Using Cmd As New SQLCommand
                    ' This default is replaced with the caller's TimeoutSec before each ALTER
                    ' INDEX.
                    Cmd.CommandTimeout = 300
                    Dim Begin = DateTime.Now.Ticks

                    ' The index list, with its fragmentation figures, comes from the shared
                    ' Database.Table helper. Names and percentages are taken from it as they are.
                    Dim Indexes As List(Of TableIndex) = Database.Table.GetIndexes(Table)

                    AppendLog("Reindexing table [" & Table & "] - Started" & " (" & Indexes.Count & " indexes)")

                    For Each Index As TableIndex In Indexes

                        ' Checked before each index, so a cancel stops between index operations,
                        ' never in the middle of one.
                        If CancelPending Then Exit Sub

                        Select Case Method
                            Case IndexMaintenanceMethods.Rebuild
                                If Index.IndexFragmentationPercent < Config.ReindexFragmentationMinor Then
                                    AppendLog("'---------- [" & Index.IndexName & "] - FRAGMENTATION LESS THAN Minor - System skipped the index.")
                                ElseIf Index.IndexFragmentationPercent >= Config.ReindexFragmentationMinor And Index.IndexFragmentationPercent < Config.ReindexFragmentationMajor Then
                                    AppendLog("'---INFO--- [" & Index.IndexName & "] - FRAGMENTATION LESS THAN Major - System is trying to reorganize instead of full rebuild.")

                                    AppendLog("'---------- REORGANIZE INDEX [" & Index.IndexName & " (" & Index.IndexFragmentationPercent & "%)] - Started")
                                    Cmd.CommandTimeout = TimeoutSec
                                    Cmd.CommandText = "ALTER INDEX [" & Index.IndexName & "] ON [" & Table & "] REORGANIZE"
                                    Cmd.ExecuteNonQuery(3)
                                    AppendLog("'---OK----- REORGANIZE INDEX [" & Index.IndexName & " (" & Index.IndexFragmentationPercent & "%)] - Finished")
                                ElseIf Index.IndexFragmentationPercent >= Config.ReindexFragmentationMajor Then
                                    AppendLog("'---------- FULL REBUILD INDEX [" & Index.IndexName & " (" & Index.IndexFragmentationPercent & "%)] - Started")
                                    Cmd.CommandTimeout = TimeoutSec
                                    ' A full rebuild with FILLFACTOR 80 leaves about 20% free
                                    ' space on each leaf page, which delays new fragmentation from
                                    ' later inserts.
                                    Cmd.CommandText = "ALTER INDEX [" & Index.IndexName & "] ON [" & Table & "] REBUILD WITH (FILLFACTOR = 80) "
                                    Cmd.ExecuteNonQuery(3)
                                    AppendLog("'---OK----- FULL REBUILD INDEX [" & Index.IndexName & " (" & Index.IndexFragmentationPercent & "%)] - Finished")
                                End If

                            ' In reorganize-only mode, heavily fragmented indexes are logged as
                            ' skipped and left for a run in Rebuild mode.
                            Case IndexMaintenanceMethods.Reorganize
                                If Index.IndexFragmentationPercent < Config.ReindexFragmentationMinor Then
                                    AppendLog("'---------- [" & Index.IndexName & "] - FRAGMENTATION LESS THAN Minor - System skipped the index.")
                                ElseIf Index.IndexFragmentationPercent >= Config.ReindexFragmentationMinor And Index.IndexFragmentationPercent < Config.ReindexFragmentationMajor Then
                                    AppendLog("'---OK----- REORGANIZE INDEX [" & Index.IndexName & " (" & Index.IndexFragmentationPercent & "%)] - Started")
                                    Cmd.CommandTimeout = TimeoutSec
                                    Cmd.CommandText = "ALTER INDEX [" & Index.IndexName & "] ON [" & Table & "] REORGANIZE"
                                    Cmd.ExecuteNonQuery(3)
                                    AppendLog("'---OK----- REORGANIZE INDEX [" & Index.IndexName & " (" & Index.IndexFragmentationPercent & "%)] - Finished")
                                ElseIf Index.IndexFragmentationPercent >= Config.ReindexFragmentationMajor Then
                                    AppendLog("'---SKIP--- [" & Index.IndexName & "] - FRAGMENTATION MORE THAN Major - System skip index. Use full rebuild instead.")
                                End If
                        End Select

                    Next

                    ' The difference of tick counts becomes a TimeSpan, which is formatted as
                    ' hours:minutes:seconds:milliseconds with at least two digits each. For
                    ' example, 1 minute 5.25 seconds prints as 00:01:05:250.
                    Dim ElapsedTime = New TimeSpan(DateTime.Now.Ticks - Begin)
                    Dim ElapsedText = ElapsedTime.Hours.ToString("#00") & ":" & ElapsedTime.Minutes.ToString("#00") & ":" & ElapsedTime.Seconds.ToString("#00") & ":" & ElapsedTime.Milliseconds.ToString("#00")

                    AppendLog("Reindexing table [" & Table & "] - Result OK, time: " & ElapsedText)

                End Using
            Catch ex As Exception
                AppendLogErr("Reindexing table [" & Table & "] - Result ERROR (timeout " & TimeoutSec & " sec.), " & ex.Message.ToString)
            End Try

        End Sub
        ''' <summary>
        ''' Lists every statistic on user tables with at least 10 modified rows since its last
        ''' update that is at least two hours old. Each one goes to the single-statistic overload,
        ''' which catches its own errors, so one failure does not stop the loop.
        ''' </summary>
        Public Sub StatisticsUpdate(Options As UpdateStatisticsOptions)
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = 300

                    ' The query is built by appending fragments, each ending in a space, so the
                    ' pieces join into valid SQL.
                    Cmd.CommandText += "SELECT     OBJECT_NAME(id) as TableName , "
                    Cmd.CommandText += "           name as StatName  "
                    Cmd.CommandText += "FROM       sys.sysindexes with (nolock) "
                    Cmd.CommandText += "WHERE      id IN (SELECT object_id FROM sys.tables with (nolock)) "
                    Cmd.CommandText += "           And rowmodctr>=10 "
                    Cmd.CommandText += "           And STATS_DATE(id, indid)<=DATEADD(HOUR,-2,GETDATE()) "

                    Do While Cmd.Read

                        ' Checked before each statistic so a cancel takes effect between updates.
                        If CancelPending Then Exit Sub

                        StatisticsUpdate(Table:=Cmd.Reader("TableName", ""), Statistic:=Cmd.Reader("StatName", ""), Options:=Options)

                    Loop

                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Updates every statistic of one named table with no age or modification filter. The table
        ''' name is quote-escaped because it is embedded in a string literal.
        ''' </summary>
        Public Sub StatisticsUpdateEnforced(Table As String, Options As UpdateStatisticsOptions)
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = 300

                    Cmd.CommandText += "SELECT       OBJECT_NAME(id) as TableName , "
                    Cmd.CommandText += "             name as StatName  "
                    Cmd.CommandText += "FROM         sys.sysindexes with (nolock) "
                    Cmd.CommandText += "WHERE        id IN (SELECT object_id FROM sys.tables with (nolock)) "
                    Cmd.CommandText += "             And OBJECT_NAME(id) = '" & Replace(Table, "'", "''") & "'"

                    Do While Cmd.Read

                        If CancelPending Then Exit Sub

                        StatisticsUpdate(Table:=Cmd.Reader("TableName", ""), Statistic:=Cmd.Reader("StatName", ""), Options:=Options)

                    Loop

                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Like StatisticsUpdateEnforced, but it limits the work to statistics of the named table
        ''' with at least 10 modifications and an update at least two hours old.
        ''' </summary>
        Public Sub StatisticsUpdateNecessary(Table As String, Options As UpdateStatisticsOptions)
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = 300

                    Cmd.CommandText += "SELECT       OBJECT_NAME(id) as TableName , "
                    Cmd.CommandText += "             name as StatName  "
                    Cmd.CommandText += "FROM         sys.sysindexes with (nolock) "
                    Cmd.CommandText += "WHERE        id IN (SELECT object_id FROM sys.tables with (nolock)) "
                    Cmd.CommandText += "             And OBJECT_NAME(id) = '" & Replace(Table, "'", "''") & "'"

                    Cmd.CommandText += "           And rowmodctr>=10 "
                    Cmd.CommandText += "           And STATS_DATE(id, indid)<=DATEADD(HOUR,-2,GETDATE()) "

                    Do While Cmd.Read

                        If CancelPending Then Exit Sub

                        StatisticsUpdate(Table:=Cmd.Reader("TableName", ""), Statistic:=Cmd.Reader("StatName", ""), Options:=Options)

                    Loop

                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Runs UPDATE STATISTICS for one statistic, using the default sampling, a full scan or a
        ''' 10 percent sample depending on Options, and logs the time it took. Table and statistic
        ''' names are placed in brackets, and errors are logged with the statistic name instead of
        ''' being thrown.
        ''' </summary>
        Public Sub StatisticsUpdate(Table As String, Statistic As String, Options As UpdateStatisticsOptions)
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = 300
                    Dim Begin = DateTime.Now.Ticks
                    AppendLog("'-- UPDATE STATISTIC [" & Table & "][" & Statistic & "] - Started")

                    Select Case Options
                        Case UpdateStatisticsOptions._DEFAULT
                            Cmd.CommandText = "UPDATE STATISTICS [" & Table & "] [" & Statistic & "] "
                        Case UpdateStatisticsOptions._FULLSCAN
                            Cmd.CommandText = "UPDATE STATISTICS [" & Table & "] [" & Statistic & "] WITH FULLSCAN "
                        Case UpdateStatisticsOptions._SAMPLED
                            Cmd.CommandText = "UPDATE STATISTICS [" & Table & "] [" & Statistic & "] WITH SAMPLE 10 percent "
                    End Select

                    ' The integer passed here belongs to the library's ExecuteNonQuery overload.
                    ' The command timeout set above still applies.
                    Cmd.ExecuteNonQuery(5)
                    AppendLog("'-- OK----- STATISTIC UPDATED ON [" & Table & "][" & Statistic & "] ")


                    Dim ElapsedTime = New TimeSpan(DateTime.Now.Ticks - Begin)
                    Dim Time = ElapsedTime.Hours.ToString("#00") & ":" & ElapsedTime.Minutes.ToString("#00") & ":" & ElapsedTime.Seconds.ToString("#00") & ":" & ElapsedTime.Milliseconds.ToString("#00")

                    AppendLog("Time spent: " & Time)

                End Using
            Catch ex As Exception
                AppendLogErr("UPDATE STATISTIC [" & Table & "][" & Statistic & "] - Result ERROR , " & ex.Message.ToString)
            End Try

        End Sub
        ''' <summary>
        ''' Finds statistics on one named table that are at least 24 hours old, have at least 10
        ''' modified rows and have groupid 0. It drops each one through StatisticDrop, checking for
        ''' cancel between drops.
        ''' </summary>
        Public Sub StasticsClear(Table As String)

            Try
                Using Cmd = New SQLCommand

                    Cmd.CommandTimeout = 300
                    ' The table name is quote-escaped because it sits inside a string literal. The
                    ' 24-hour limit here is stricter than the two-hour limit used by the update
                    ' methods.
                    Cmd.CommandText = "SELECT  OBJECT_NAME(id) as TableName , name as StatName  FROM sys.sysindexes with (nolock) WHERE STATS_DATE(id, indid)<=DATEADD(HOUR,-24,GETDATE()) AND rowmodctr>=10 AND id IN (SELECT object_id FROM sys.tables with (nolock))  and groupid =0 and OBJECT_NAME(id) = '" & Replace(Table, "'", "''") & "' "

                    Do While Cmd.Read
                        If CancelPending Then Exit Sub
                        StatisticDrop(TableName:=Cmd.Reader("TableName", ""), StatName:=Cmd.Reader("StatName", ""))
                    Loop
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
        ''' <summary>
        ''' Drops one named statistic with the table and statistic names in brackets. Errors go to
        ''' the central logger, so the caller's loop continues with the next statistic.
        ''' </summary>
        Private Sub StatisticDrop(TableName As String, StatName As String)
            Try
                Using Cmd = New SQLCommand
                    Cmd.CommandTimeout = 300
                    Cmd.CommandText = "DROP STATISTICS [" & TableName & "].[" & StatName & "]"
                    Cmd.ExecuteNonQuery(5)
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Selects ReindexTable's behavior. Rebuild reorganizes indexes between the Minor and Major
        ''' thresholds and fully rebuilds those at or above Major. Reorganize only reorganizes the
        ''' middle range and skips the rest.
        ''' </summary>
        Public Enum IndexMaintenanceMethods
            Rebuild = 0
            Reorganize = 1
        End Enum
    End Class

End Namespace
