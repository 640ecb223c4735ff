' Loads GEIS export delivery routes from a fixed-column text file into the
' DOPRAVA_Routen_Trasy_GEIS_Export table. ImportRoutes reads the whole file and truncates the
' table. It then passes each line through GetDataFromString and turns each valid line into an
' INSERT statement with AddRow_ImportRoute. The statements build up in the shared Batch and
' BatchSize properties, and SaveBatch executes them as one command every 100 rows and once more at
' the end. Progress goes out through Completed, and Finished is always raised last.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Transportation.GEIS

#Region "Geis Delivery Routes - Export"
    ''' <summary> Doručovací trasy GEIS Export </summary>
    Public Class DeliveryRoutes_Export
        Public Event Completed(ByVal Actual As Integer, ByVal Total As Integer)
        Public Event Finished()

        ''' <summary>
        ''' Holds the INSERT statements joined by newlines, which SaveBatch sends as a single
        ''' command. BatchSize counts them so ImportRoutes knows when to flush.
        ''' </summary>
        Public Property Batch As String = ""
        Public Property BatchSize As Integer = 0

        Public Sub ClearBatch()
            Me.Batch = ""
            Me.BatchSize = 0
        End Sub

#Region "Geis Delivery Routes - Packets"
        ''' <summary>
        ''' The depot number is parsed to an integer, so " 012" is stored as 12. The text fields are
        ''' uppercased and any single quotes are doubled. Any exception, such as a non-numeric
        ''' depot, skips the row and leaves Batch and BatchSize unchanged.
        ''' </summary>
        Public Sub AddRow_ImportRoute(ByVal Polozka As GEISDeliveryRoute)
            Try
                Dim CisloDepa As Integer = Integer.Parse(Convert.ToString(Polozka.CisloDepa).Trim, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture)
                Dim Sql As String = "INSERT INTO DOPRAVA_Routen_Trasy_GEIS_Export ( CisloDepa,KodZeme,PSC_Od,PSC_Do,DorucovaciTrasa ) VALUES( " &
                                    "" & CisloDepa.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                    "'" & Polozka.KodZeme.ToUpper.Replace("'", "''") & "', " &
                                    "'" & Polozka.PSC_OD.ToUpper.Replace("'", "''") & "', " &
                                    "'" & Polozka.PSC_DO.ToUpper.Replace("'", "''") & "', " &
                                    "'" & Polozka.DorucovaciTrasa.ToUpper.Replace("'", "''") & "') "
                Me.Batch &= Sql & " " & vbNewLine
                Me.BatchSize += 1

            Catch
            End Try
        End Sub

        Public Sub ImportRoutes(ByVal FilePath As String)
            Try
                Try
                    ' The table is emptied only after the file has been read.
                    Dim data As String
                    Using x As New IO.StreamReader(FilePath, System.Text.Encoding.Default)
                        data = x.ReadToEnd
                    End Using

                    ' A failed truncate is only logged inside that method, so the import goes on
                    ' and inserts on top of the rows already in the table.
                    DeleteActualDeliveryRouter()
                    ' The file is split on LF only. The CR left at the end of each line is removed
                    ' by the Trim in GetDataFromString.
                    Dim Radky() As String = TypeExtensions.NxSplit(data, ControlChars.Lf)
                    Dim Polozka As GEISDeliveryRoute
                    ' The reported total is two less than the number of split elements, and every
                    ' later progress event reuses that same total.
                    RaiseEvent Completed(0, Radky.Length - 2)

                    ' An empty last split element is marked invalid and skipped.
                    For i As Integer = 0 To Radky.Length - 1
                        Polozka = GetDataFromString(Radky(i))

                        If Polozka.IsValid Then
                            AddRow_ImportRoute(Polozka)
                            ' Rows are sent in groups of 100. A failed save is logged and the
                            ' batch is discarded, so the following rows start a new batch.
                            If Me.BatchSize >= 100 Then
                                RaiseEvent Completed(i, Radky.Length - 2)
                                If Not SaveBatch(True) Then ClearBatch()
                            End If

                        End If
                    Next
                    ' Flushes the last partial batch. For example, 250 valid rows give two saves
                    ' of 100 inside the loop and one save of 50 here.
                    If Me.BatchSize > 0 Then SaveBatch(True)
                Catch ex As Exception
                    Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            Finally
                ' Raised in Finally, so listeners are told the import has ended even when reading
                ' the file throws.
                RaiseEvent Finished()
            End Try
        End Sub

        ''' <summary>
        ''' On success with Clear set, the batch is reset. On failure the statement text is kept and
        ''' False is returned, so the caller decides whether to discard it.
        ''' </summary>
        Public Function SaveBatch(ByVal Clear As Boolean) As Boolean
            Using CMD = New ElvaLia.SQLClient.SQLCommand
                Try
                    CMD.CommandText = Batch
                    CMD.ExecuteNonQuery()
                    If Clear Then ClearBatch()
                    Return True
                Catch ex As Exception
                    Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return False
                End Try
            End Using
        End Function

        Public Sub DeleteActualDeliveryRouter()
            Using cmd = New ElvaLia.SQLClient.SQLCommand()
                Try
                    cmd.CommandText = "TRUNCATE TABLE DOPRAVA_Routen_Trasy_GEIS_Export "
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Fields are cut from fixed zero-based columns of the trimmed line: depot 2-4, country
        ''' 5-6, postal code from 8-13, postal code to 15-20 and route 22-25. A line shorter than 26
        ''' characters, including an empty one, makes Substring throw and comes back with IsValid
        ''' False. The content of the fields is not checked.
        ''' </summary>
        Public Function GetDataFromString(ByVal data As String) As GEISDeliveryRoute
            Dim Result As New GEISDeliveryRoute

            Try
                data = data.Trim

                Result.CisloDepa = data.Substring(2, 3)
                Result.KodZeme = data.Substring(5, 2)
                Result.PSC_OD = data.Substring(8, 6)
                Result.PSC_DO = data.Substring(15, 6)
                Result.DorucovaciTrasa = data.Substring(22, 4)

                Result.IsValid = True
                Return Result

            Catch
                Result.IsValid = False
                Return (Result)
            End Try
        End Function

#End Region

    End Class
#End Region

End Namespace
