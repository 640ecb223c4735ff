' Imports GLS route rows from an XML file by collecting one INSERT statement per tour element in
' the Batch string and running it whenever SQLBatchSize rows have built up. ImportRoutes drives
' the loop, AddRow_ImportRoute appends rows, and SaveBatch executes the text and can clear it,
' with Batch and BatchSize as their shared state. ImportRoutes only inserts, so
' DeleteActualDeliveryRouters must run first for an import to replace the table.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports System.Xml

Namespace Transportation.GLS

Public Class DeliveryRoutes

    Public Sub New()

        Me.Batch = ""
        Me.BatchSize = 0

        ' Default flush threshold; with 0 or a negative value the check in ImportRoutes is true
        ' after every row, so each row is saved alone.
        Me.SQLBatchSize = 100

    End Sub

    ''' <summary>
    ''' Actual is the zero-based index of the last added tour, and no Completed is raised for the
    ''' final partial batch.
    ''' </summary>
    Public Event Completed(Actual As Integer, Total As Integer)
    Public Event Finished()

    Public Property Batch As String
    Public Property BatchSize As Integer
    Public Property SQLBatchSize As Integer

    ''' <summary>
    ''' Vyčistí aktuální data z Batch
    ''' </summary>
    Public Sub ClearBatch()

        Me.Batch = ""
        Me.BatchSize = 0

    End Sub

    ''' <summary>
    ''' Přidá řádek do t-sql BatchQuery
    ''' </summary>
    Public Sub AddRow_ImportRoute( _
                                   SDS As Integer, _
                                   SAT As Integer, _
                                   T12 As Integer, _
                                   DRIVER As Int16, _
                                   DEPO As String, _
                                   COUNTRY As String, _
                                   CITY As String, _
                                   ZIPCODE As String _
                                   )

        Try

            ' Numbers go in unquoted, and text values go through CorrectSQLString inside single
            ' quotes; each row is its own INSERT ... SELECT, so one flush sends many statements in
            ' one command.
            Dim SQL As String = _
                "INSERT INTO    DOPRAVA_Routen_Trasy_GLS " & _
                "               ( " & _
                "               [SDS] ," & _
                "               [SAT]," & _
                "                [T12]," & _
                "                [DRIVER]," & _
                "                [DEPO]," & _
                "                [COUNTRY]," & _
                "                [CITY]," & _
                "                [ZIPCODE]" & _
                "                ) " & _
                "SELECT         " & SDS & " , " & _
                "               " & SAT & " , " & _
                "               " & T12 & " , " & _
                "               " & DRIVER & " , " & _
                "               '" & Utils.Strings.CorrectSQLString(DEPO) & "' , " & _
                "               '" & Utils.Strings.CorrectSQLString(COUNTRY) & "', " & _
                "                '" & Utils.Strings.CorrectSQLString(CITY) & "', " & _
                "                '" & Utils.Strings.CorrectSQLString(ZIPCODE) & "'  "

            ' Batch and BatchSize change only after the whole statement is built, so a row that
            ' throws is dropped by the empty Catch and both stay in step.
            Me.Batch &= SQL & " " & vbNewLine

            Me.BatchSize += 1

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Načte a přidá do stávající tabulky nové routy
    ''' </summary>
    Public Sub ImportRoutes(ByVal FilePath As String)

        Try

            Dim Doc As New XmlDocument
            Doc.XmlResolver = Nothing
            Doc.Load(FilePath)

            ' A missing tours root or tour attribute throws here or below; the exception is
            ' logged, rows already saved stay in the table, unsaved rows stay in Batch, and
            ' Finished is still raised.
            Dim Count As Integer = Doc.SelectSingleNode("tours").SelectNodes("tour").Count

            ''vyvolám první event ať je hned vidět že se něco děje.
            RaiseEvent Completed(0, Count)


            For i = 0 To Count - 1

                ' With SQLBatchSize 100 and 250 tours: Completed(0, 250), then Completed(99, 250)
                ' and a save at index 99, the same at 199, and the last 50 rows are saved after
                ' the loop.
                Me.AddRow_ImportRoute(Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("sds").Value.ToString().ToInt32, _
                                      Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("sat").Value.ToString().ToInt32, _
                                      Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("t12").Value.ToString().ToInt32, _
                                      Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("driver").Value.ToString().ToInt32, _
                                     Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("depo").Value.ToString().Trim, _
                                     Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("country").Value.ToString().Trim, _
                                     Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("city").Value.ToString().Trim, _
                                     Doc.SelectSingleNode("tours").SelectNodes("tour").Item(i).Attributes("zipcode").Value.ToString().Trim _
                                    )

                ''po dosažení velikosti dávky flushnu do SQL
                If Me.BatchSize >= Me.SQLBatchSize Then

                    RaiseEvent Completed(i, Count)

                    ' The result is ignored; a failed save leaves Batch and BatchSize unchanged,
                    ' so the next row retries with the grown batch.
                    Me.SaveBatch(True)

                End If

            Next

            ''ještě zbytek 
            If Me.BatchSize > 0 Then

                Me.SaveBatch(True)

            End If
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            RaiseEvent Finished()
        End Try
    End Sub

    ''' <summary>
    ''' Uloží Batch do databáze
    ''' </summary>
    Public Function SaveBatch(ByVal Clear As Boolean) As Boolean

        Using S As New SQLCommand

            Try

                ' With Clear False the executed text stays in Batch and would run again on the
                ' next save.
                S.CommandText = Me.Batch
                S.ExecuteNonQuery()

                ' vyprázdnění batch proměnné
                If Clear = True Then Me.ClearBatch()

                Return True

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try

        End Using

    End Function

    ''' <summary>
    ''' Smaže stávající tabulku DOPRAVA_Routen_Trasy_GLS před importem.
    ''' </summary>
    Public Sub DeleteActualDeliveryRouters()

        Using S As New SQLCommand

            Try
                ' Errors are only logged, so callers cannot tell whether the table was emptied.
                S.CommandText = "TRUNCATE TABLE DOPRAVA_Routen_Trasy_GLS "

                S.ExecuteNonQuery()

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Using

    End Sub

End Class

End Namespace
