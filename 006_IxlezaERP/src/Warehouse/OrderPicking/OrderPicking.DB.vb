' Reads and rewrites two per-zone assignments: the sectors of a zone and the transport groups of a
' zone. Both classes offer the same shared DBLoad, DBDelete and DBStore methods. Each method opens
' its own command in a Using block, so calls share no state and can run in any order. DBStore
' replaces a zone's whole set instead of adding to it. Every method catches and logs its own
' exceptions, so callers get an empty result, False, or nothing rather than an error.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Warehouse.OrderPicking

    Public Class SectorsInZones

        ''' <summary>
        ''' Returns the distinct sector names of one zone in the order the rows arrive; the query
        ''' has no ORDER BY, so that order is not fixed.
        ''' </summary>
        Public Shared Function DBLoad(ZoneID As Integer) As List(Of String)
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Try
                    Dim Sectors As New List(Of String)

                    Cmd.CommandText = "
	SELECT		SKLAD_WMS_SectorsInZones.Sector					    				Sector 
	FROM		SKLAD_WMS_SectorsInZones		                WITH (NOLOCK) 
	WHERE		SKLAD_WMS_SectorsInZones.ZoneID = " & Cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "

                    While Cmd.Read
                        ' Contains scans the list, so a sector found in several rows for the zone
                        ' is returned once.
                        If Not Sectors.Contains(Cmd.Reader("Sector").ToString) Then Sectors.Add(Cmd.Reader("Sector").ToString)
                    End While

                    Return Sectors
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' A failed read returns an empty list, which callers cannot tell apart from a
                    ' zone with no sectors.
                    Return New List(Of String)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Removes every sector row of the zone. Returns True whenever the statement runs, even if
        ''' no rows matched, and False only when it throws.
        ''' </summary>
        Public Shared Function DBDelete(ZoneID As Integer) As Boolean
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Try
                    Cmd.CommandText = " DELETE FROM SKLAD_WMS_SectorsInZones WHERE ZoneID = " & Cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "
                    Cmd.ExecuteNonQuery()
                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Replaces the zone's sectors by deleting first, then inserting, both in one transaction.
        ''' If either step fails, nothing is changed and the old rows stay. An empty list just clears the zone. Errors
        ''' are only logged, never raised to the caller.
        ''' </summary>
        Public Shared Sub DBStore(WarehouseID As Integer, ZoneID As Integer, Sectors As List(Of String))
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Try
                    If Sectors.Count = 0 Then
                        ' The result of DBDelete is ignored here, and this delete runs as a single
                        ' statement without the explicit transaction used below.
                        DBDelete(ZoneID)
                    Else
                        ' XACT_ABORT ON makes a runtime error roll back the open transaction, so
                        ' the DELETE cannot stay committed without the INSERT that follows it in
                        ' the same batch.
                        Cmd.CommandText = " SET XACT_ABORT ON; BEGIN TRANSACTION; DELETE FROM SKLAD_WMS_SectorsInZones WHERE ZoneID = " & Cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & "; "
                        Cmd.CommandText &= vbNewLine & " INSERT INTO	SKLAD_WMS_SectorsInZones (WarehouseID, ZoneID, Sector) "
                        ' Builds one multi-row INSERT: the first row gets the VALUES keyword and
                        ' each later row a leading comma. For WarehouseID 1, ZoneID 5 and two
                        ' sectors this yields VALUES (1, 5, first sector) , (1, 5, second sector).
                        For i = 0 To Sectors.Count - 1
                            If i = 0 Then
                                ' Each sector goes in as its own NVarChar parameter, named by its
                                ' index so the names never clash, while WarehouseID and ZoneID are
                                ' written into the text as integer literals.
                                Cmd.CommandText &= vbNewLine & " VALUES (" & WarehouseID & ", " & ZoneID & ", " & Cmd.AddParameter("@Sector" & i, SqlDbType.NVarChar, Sectors(i)) & ")"
                            Else
                                Cmd.CommandText &= vbNewLine & " , (" & WarehouseID & ", " & ZoneID & ", " & Cmd.AddParameter("@Sector" & i, SqlDbType.NVarChar, Sectors(i)) & ")"
                            End If
                        Next
                        Cmd.CommandText &= vbNewLine & " ; COMMIT TRANSACTION; "
                        Cmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

    End Class

    Public Class TransportsInZones

        ''' <summary>
        ''' Maps each transport ID of the zone to its group name. The LEFT JOIN keeps IDs with no
        ''' matching group, and isnull gives them an empty name. SortedList orders the result by
        ''' ascending ID.
        ''' </summary>
        Public Shared Function DBLoad(ZoneID As Integer) As SortedList(Of Integer, String)
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Try
                    Dim TransportsList As New SortedList(Of Integer, String)

                    Cmd.CommandText = "
	SELECT		SKLAD_WMS_TransportsInZones.TransportID					TransportID, 
				isnull(DOPRAVA_CIS_SkupinyDoprav.NazevDopravy, '')		TransportName 
	FROM		SKLAD_WMS_TransportsInZones		                        WITH (NOLOCK) 
	LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav		                        WITH (NOLOCK)	ON	DOPRAVA_CIS_SkupinyDoprav.ID = SKLAD_WMS_TransportsInZones.TransportID 
	WHERE		SKLAD_WMS_TransportsInZones.ZoneID = " & Cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "

                    While Cmd.Read
                        ' An ID seen twice keeps the name from its first row; without the
                        ' ContainsKey check, Add would throw on the duplicate and the method would
                        ' return an empty list.
                        If Not TransportsList.ContainsKey(Cmd.Reader("TransportID").ToString.ToInt32) Then TransportsList.Add(Cmd.Reader("TransportID").ToString.ToInt32, Cmd.Reader("TransportName").ToString)
                    End While

                    Return TransportsList
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New SortedList(Of Integer, String)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Same contract as SectorsInZones.DBDelete: True if the statement ran, even with no rows
        ''' removed.
        ''' </summary>
        Public Shared Function DBDelete(ZoneID As Integer) As Boolean
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Try
                    Cmd.CommandText = " DELETE FROM SKLAD_WMS_TransportsInZones WHERE ZoneID = " & Cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "
                    Cmd.ExecuteNonQuery()
                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Deletes the zone's rows, then inserts one row per ID in a single INSERT, both in one
        ''' transaction. The IDs are integers written straight into the SQL text. If either step
        ''' fails, the old rows stay.
        ''' </summary>
        Public Shared Sub DBStore(WarehouseID As Integer, ZoneID As Integer, TransportIDs As List(Of Integer))
            Using Cmd As New ElvaLia.SQLClient.SQLCommand
                Try
                    If TransportIDs.Count = 0 Then
                        ' An empty list only clears the zone, through a separate call whose result
                        ' is ignored.
                        DBDelete(ZoneID)
                    Else
                        ' Same batch layout as the sector store: XACT_ABORT ON plus an explicit
                        ' transaction, so a failing INSERT also undoes the DELETE.
                        Cmd.CommandText = " SET XACT_ABORT ON; BEGIN TRANSACTION; DELETE FROM SKLAD_WMS_TransportsInZones WHERE ZoneID = " & Cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & "; "
                        Cmd.CommandText &= vbNewLine & " INSERT INTO	SKLAD_WMS_TransportsInZones (WarehouseID, ZoneID, TransportID) "
                        For i = 0 To TransportIDs.Count - 1
                            If i = 0 Then
                                ' For WarehouseID 2, ZoneID 7 and IDs 4 and 9 the INSERT becomes
                                ' VALUES (2, 7, 4) , (2, 7, 9); an ID listed twice gives two
                                ' identical rows.
                                Cmd.CommandText &= vbNewLine & " VALUES (" & WarehouseID & ", " & ZoneID & ", " & TransportIDs(i) & ")"
                            Else
                                Cmd.CommandText &= vbNewLine & " , (" & WarehouseID & ", " & ZoneID & ", " & TransportIDs(i) & ")"
                            End If
                        Next
                        Cmd.CommandText &= vbNewLine & " ; COMMIT TRANSACTION; "
                        Cmd.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

    End Class

End Namespace
