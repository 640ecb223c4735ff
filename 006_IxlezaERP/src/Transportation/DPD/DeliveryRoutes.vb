' Replaces the DPD route table with the contents of a pipe-delimited text file. ImportRoutes reads
' the whole file and empties DOPRAVA_Routen_Trasy. It then parses each line with GetDataFromString
' and, through AddRow_ImportRoute, appends one INSERT statement per valid line to the shared Batch
' text. SaveBatch sends the batch whenever it reaches 100 statements and once more at the end.
' Batch and BatchSize are instance state carried between these calls, so one instance should run
' one import at a time.
Imports System.IO
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Transportation.DPD
    Public Class DeliveryRoutes

        ''' <summary>
        ''' Actual is the current line index and Total is the line count minus two, both taken from
        ''' the split file rather than from counts of inserted rows.
        ''' </summary>
        Public Event Completed(Actual As Integer, Total As Integer)
        Public Event Finished()

        ''' <summary>
        ''' Batch holds the accumulated SQL text and BatchSize the number of statements in it;
        ''' ClearBatch resets both together.
        ''' </summary>
        Public Property Batch As String = ""
        Public Property BatchSize As Integer = 0
        Public Sub ClearBatch()
            Batch = ""
            BatchSize = 0
        End Sub


        ''' <summary>
        ''' Every value, ID_Doprava included, becomes a quoted string literal with single quotes
        ''' doubled, so a value a'b is written as 'a''b'. Each call adds one INSERT ... SELECT
        ''' statement and increments BatchSize. Nothing is sent to the database here, and any
        ''' exception is dropped silently.
        ''' </summary>
        Public Sub AddRow_ImportRoute(IDDoprava As String, KodZeme As String, PSCOd As String, PSCDo As String, ServisniKod As String, Depo As String, Trasa As String)

            Try

                Dim SQL As String = "INSERT INTO    DOPRAVA_Routen_Trasy                " &
"(               ID_Doprava ,               Kod_Zeme,                PSC_OD,                PSC_DO,                Servisni_Kod,                Depo,                Trasa                ) " &
"SELECT   '" & Replace(IDDoprava, "'", "''") & "' ,                '" & Replace(KodZeme, "'", "''") & "' ,                '" & Replace(PSCOd, "'", "''") & "' ,                '" & Replace(PSCDo, "'", "''") & "' ,                '" & Replace(ServisniKod, "'", "''") & "' ,                '" & Replace(Depo, "'", "''") & "', " &
"                '" & Replace(Trasa, "'", "''") & "'  "


                Batch &= SQL & " " & vbNewLine
                BatchSize += 1

            Catch
            Finally

            End Try

        End Sub
        ''' <summary>
        ''' Empties the route table once the file has been read, so a file that cannot be read
        ''' keeps the old routes.
        ''' </summary>
        Public Sub ImportRoutes(FilePath As String)
            Try

                Dim row As DPDDeliveryRoute

                Dim allText As String
                ' Encoding.Default depends on the platform (the ANSI code page on .NET Framework,
                ' UTF-8 on .NET Core and later), so the file must use that encoding for non-ASCII
                ' characters to be read correctly.
                Using reader As New System.IO.StreamReader(FilePath, System.Text.Encoding.Default)
                    allText = reader.ReadToEnd()
                End Using

                ' Delete all rows first
                Me.DeleteActualDeliveryRouters()
                Dim rows() As String = allText.NxSplit(vbLf)
                Dim i As Integer = 0

                RaiseEvent Completed(i, rows.Length - 2)

                ' Every element of rows is processed. Total stays one below the element
                ' count.
                For i = 0 To rows.Length - 1

                    ' Lines starting with "#" and empty lines are skipped.
                    If String.IsNullOrEmpty(rows(i)) Then
                        Continue For
                    End If
                    ' The empty check above guarantees that the line has at least one character
                    ' here.
                    Dim KodZkratky As String = rows(i).Substring(0, 1)

                    If KodZkratky = "#" Then
                        Continue For
                    End If

                    ' Lines that do not have exactly 12 fields come back invalid and are skipped
                    ' without logging.
                    row = GetDataFromString(rows(i))
                    If row.IsValid Then
                        Me.AddRow_ImportRoute(row.ID_Doprava, row.Kod_Zeme, row.PSC_OD, row.PSC_DO, row.Servisni_Kod, row.Depo, row.Trasa)
                        ' Flushes every 100 statements so that no single command grows with the
                        ' file size. A failed flush is logged and its batch discarded.
                        If BatchSize >= 100 Then
                            ' Progress is reported before the flush, so Actual is the index of the
                            ' line whose row filled the batch.
                            RaiseEvent Completed(i, rows.Length - 2)
                            If Not SaveBatch(True) Then ClearBatch()
                        End If
                    End If

                Next

                If BatchSize > 0 Then
                    ' The result is ignored here. If this last save fails, the leftover statements
                    ' stay in Batch, because SaveBatch clears only on success.
                    SaveBatch(True)
                End If

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Finally
                ' Finished is raised even when reading the file throws, and in that case the table
                ' was never emptied.
                RaiseEvent Finished()
            End Try


        End Sub

        ''' <summary>
        ''' Sends the whole accumulated Batch as one command text, so up to 100 INSERT statements
        ''' run in a single round trip. Clear resets Batch and BatchSize only after success. A
        ''' failed send keeps them, logs the error and returns False.
        ''' </summary>
        Public Function SaveBatch(Clear As Boolean) As Boolean

            Using SQLCommand As New SQLCommand
                Try
                    SQLCommand.CommandText = Batch
                    SQLCommand.ExecuteNonQuery()

                    If Clear Then ClearBatch()

                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return False
                End Try
            End Using

        End Function


        Public Sub DeleteActualDeliveryRouters()

            Using SQLCommand As New SQLCommand
                Try
                    ' TRUNCATE removes every route row, not only the rows for one carrier, even
                    ' though each row has an ID_Doprava.
                    SQLCommand.CommandText = "TRUNCATE TABLE DOPRAVA_Routen_Trasy "
                    SQLCommand.ExecuteNonQuery()

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using

        End Sub

        ''' <summary>
        ''' Requires exactly 12 pipe-separated fields and reads fields 0, 1, 2, 3, 7 and 9, each
        ''' trimmed. For example, "f0|f1|f2|f3|f4|f5|f6|f7|f8|f9|f10|f11" gives Kod_Zeme "f0",
        ''' PSC_OD "f1", PSC_DO "f2", Servisni_Kod "f3", Depo "f7" and Trasa "f9".
        ''' </summary>
        Public Function GetDataFromString(data As String) As DPDDeliveryRoute
            Dim rw As String() = data.NxSplit("|")
            Dim result As DPDDeliveryRoute
            Dim value As Integer
            result = Nothing
            value = 0
            Try
                If rw.Length = 12 Then
                    For value = 0 To rw.Length - 1

                        ' ID_Doprava is set to 1 for every imported row, whatever the file
                        ' contains.
                        result.ID_Doprava = 1
                        result.Kod_Zeme = rw(0).ToString().Trim()
                        result.PSC_OD = rw(1).ToString().Trim()
                        result.PSC_DO = rw(2).ToString().Trim()
                        result.Servisni_Kod = rw(3).ToString().Trim()
                        result.Depo = rw(7).ToString().Trim()
                        result.Trasa = rw(9).ToString().Trim()
                        result.IsValid = True

                    Next
                    Return result
                Else
                    ' Any other field count, such as 11 or 13, marks the result invalid and leaves
                    ' its other fields at their defaults.
                    result.IsValid = False
                    Return result
                End If
            Catch
                result.IsValid = False
                Return result
            End Try
        End Function


    End Class
End Namespace
