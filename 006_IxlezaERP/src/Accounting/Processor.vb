' Rebuilds accounting for a chosen year, optionally one month and one branch, in up to six
' sections run in a fixed order: received and issued delivery notes, received, issued and other
' documents, then payments. Each section is switched on by its own flag in Options. Every enabled
' section queries the matching IDs, hands each ID with Options.IDConfiguration to the matching
' Book rebuild method, and reports progress per item through ProgressInfoExtended. ActiveSection
' numbers only the enabled sections, so it lines up with Options.ActiveSections as the overall
' total. One SQLCommand is reused for every query, and cancellation is checked after each item and
' after each section.
Imports Ixleza.NSBase
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Config.Global.Accounting

Namespace Accounting

    Public Class Processor : Inherits ProcessAsyncEx

        ''' <summary>
        ''' The base process receives a translated title and a mid performance impact; the ID
        ''' queries and the rebuilds all happen later in Process.
        ''' </summary>
        Public Sub New()

            MyBase.New(True, Translation.Translator.TranslateObject("Sestavení účetnictví"), True, PerformanceImpact.mid)

        End Sub

#Region "Params"

        ''' <summary>
        ''' Process reads every flag, the period, the branch and IDConfiguration from this one
        ''' instance while it runs.
        ''' </summary>
        Public ReadOnly Property Options As ProcessorParams = New ProcessorParams

#End Region

        Protected Overrides Sub Process()

            Try

                ' The command is disposed however Process ends, because both Exit Sub on
                ' cancellation and the rethrow in the Catch leave this Using block.
                Using cmd As New SQLCommand

                    ' Query is reassigned with = at the start of each section, so no filter text
                    ' from an earlier section carries over.
                    Dim Query As String = ""

                    ' ActiveSection is the zero-based position among enabled sections only; for
                    ' example, with just issued documents and payments enabled, they report as
                    ' sections 0 and 1.
                    Dim ActiveSection As Integer = 0
                    ' Counts the items in all sections whose rebuild call returned False.
                    Dim ActiveCount As Integer = 0

                    ' Every section below follows the same steps: a preparation report, the ID
                    ' query, a rebuild per ID with progress, the section count, and a cancel
                    ' check.
                    If Options.RebuildDeliveryNotesReceived = True Then

                        Dim SectionName As String = "Skladové příjemky"
                        ' The first report has one step at position 0 and shows the preparation
                        ' text while the ID query runs.
                        Dim Section As New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, 1, 0, "Příprava...")
                        ReportProgress(Section)

                        Query = "SELECT   ID "

                        Query &= "FROM    DOKLADY_Prijemky with (nolock) "
                        ' Received and issued delivery notes share DOKLADY_Prijemky and differ
                        ' only by this ID_Typ value.
                        Query &= "WHERE   ID_Typ=" & Documents.DruhPohybu.Prijem & "  "
                        Query &= "        And Year(Datum)=" & Options.PeriodYear & " "
                        ' The month filter is added only when PeriodMonthdEnabled is nonzero; for
                        ' example, PeriodMonth 3 appends " And Month(Datum)=3". Otherwise the
                        ' whole year is taken.
                        Query &= If(Options.PeriodMonthdEnabled <> 0, " And Month(Datum)=" & Options.PeriodMonth, "")
                        ' A branch of 0 or below adds no filter, so every branch is included.
                        Query &= If(Options.IDBranch > 0, " And ID_Stredisko=" & Options.IDBranch, "")

                        cmd.CommandText = Query

                        ' An empty result skips the loop, but the section is still counted and
                        ' reported.
                        Dim arr As List(Of Integer) = cmd.ExecuteList

                        Dim i As Integer = 0
                        For Each itm As Integer In arr

                            Const txt As String = "Položka"
                            ' The item text is one-based; for the third of 40 IDs it reads
                            ' "Položka:3 z 40".
                            Dim txtPoložka As String = txt & ":" & (i + 1) & " z " & arr.Count
                            ' The progress object is built with the zero-based index before the
                            ' rebuild but reported after it, so each report describes the item
                            ' just finished.
                            Section = New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, arr.Count, i, txtPoložka)

                            ' True needs no further action; False only adds to ActiveCount, and
                            ' the loop goes on to the next ID.
                            If Book.RebuildDeliveryNote(itm, Options.IDConfiguration) = True Then


                            Else
                                ActiveCount += 1
                            End If


                            i += 1
                            ReportProgress(Section)

                            ' Checking after every item lets a cancel stop the run mid-section;
                            ' items already rebuilt stay rebuilt and no error is raised.
                            If CancelPending Then Exit Sub

                        Next

                        ' The count advances only after the whole section, so the next section's
                        ' reports carry the next index.
                        ActiveSection += 1

                        ReportProgress(Section)

                        ' A second check catches a cancel when the section had no items, since the
                        ' in-loop check never ran.
                        If CancelPending Then Exit Sub

                    End If

                    If Options.RebuildDeliveryNotesIssued = True Then

                        Dim SectionName As String = "Skladové výdejky"
                        Dim Section As New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, 1, 0, "Příprava...")
                        ReportProgress(Section)


                        Query = "SELECT   ID "

                        ' This section uses the same table and filters as received delivery notes,
                        ' but with the Vydej movement type.
                        Query &= "FROM    DOKLADY_Prijemky with (nolock) "
                        Query &= "WHERE   ID_Typ=" & Documents.DruhPohybu.Vydej & "  "
                        Query &= "       And  Year(Datum)=" & Options.PeriodYear & " "
                        Query &= If(Options.PeriodMonthdEnabled <> 0, " And Month(Datum)=" & Options.PeriodMonth, "")
                        Query &= If(Options.IDBranch > 0, " And ID_Stredisko=" & Options.IDBranch, "")

                        cmd.CommandText = Query

                        Dim arr As List(Of Integer) = cmd.ExecuteList

                        Dim i As Integer = 0
                        For Each itm As Integer In arr

                            Const txt As String = "Položka"
                            Dim txtPoložka As String = txt & ":" & (i + 1) & " z " & arr.Count
                            Section = New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, arr.Count, i, txtPoložka)

                            ' Issued delivery notes go through the same RebuildDeliveryNote call
                            ' as received ones.
                            If Book.RebuildDeliveryNote(itm, Options.IDConfiguration) Then

                            Else
                                ActiveCount += 1
                            End If

                            i += 1
                            ReportProgress(Section)

                            If CancelPending Then Exit Sub

                        Next

                        ActiveSection += 1

                        ReportProgress(Section)

                        If CancelPending Then Exit Sub

                    End If

                    If Options.RebuildDocumentsReceived = True Then

                        Dim SectionName As String = "Přijaté doklady"
                        Dim Section As New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, 1, 0, "Příprava...")
                        ReportProgress(Section)

                        Query = "SELECT   ID "

                        ' Received, issued and other documents all come from DOKLADY, split by
                        ' ID_TypDokladu, and each is passed to Book.RebuildDocument.
                        Query &= "FROM    DOKLADY with (nolock) "
                        Query &= "WHERE   ID_TypDokladu=" & Documents.DocumentPosition.Received & "  "
                        Query &= "        And Year(Datum)=" & Options.PeriodYear & " "
                        Query &= If(Options.PeriodMonthdEnabled <> 0, " And Month(Datum)=" & Options.PeriodMonth, "")
                        Query &= If(Options.IDBranch > 0, " And ID_Stredisko=" & Options.IDBranch, "")

                        cmd.CommandText = Query

                        Dim arr As List(Of Integer) = cmd.ExecuteList

                        Dim i As Integer = 0
                        For Each itm As Integer In arr

                            Const txt As String = "Položka"
                            Dim txtPoložka As String = txt & ":" & (i + 1) & " z " & arr.Count
                            Section = New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, arr.Count, i, txtPoložka)

                            If Book.RebuildDocument(itm, Options.IDConfiguration) Then

                            Else
                                ActiveCount += 1
                            End If

                            i += 1
                            ReportProgress(Section)

                            If CancelPending Then Exit Sub

                        Next

                        ActiveSection += 1

                        ReportProgress(Section)

                        If CancelPending Then Exit Sub

                    End If

                    If Options.RebuildDocumentsIssued = True Then

                        Dim SectionName As String = "Vydané doklady"
                        Dim Section As New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, 1, 0, "Příprava...")
                        ReportProgress(Section)

                        Query = "SELECT   ID "

                        Query &= "FROM    DOKLADY with (nolock) "
                        ' The Issued position selects this section's share of DOKLADY.
                        Query &= "WHERE   ID_TypDokladu=" & Documents.DocumentPosition.Issued & " "
                        Query &= "        And Year(Datum)=" & Options.PeriodYear & "  "
                        Query &= If(Options.PeriodMonthdEnabled <> 0, " And Month(Datum)=" & Options.PeriodMonth, "")
                        Query &= If(Options.IDBranch > 0, " And ID_Stredisko=" & Options.IDBranch, "")

                        cmd.CommandText = Query

                        Dim arr As List(Of Integer) = cmd.ExecuteList

                        Dim i As Integer = 0
                        For Each itm As Integer In arr

                            Const txt As String = "Položka"
                            Dim txtPoložka As String = txt & ":" & (i + 1) & " z " & arr.Count
                            Section = New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, arr.Count, i, txtPoložka)

                            If Book.RebuildDocument(itm, Options.IDConfiguration) Then

                            Else
                                ActiveCount += 1
                            End If

                            i += 1
                            ReportProgress(Section)

                            If CancelPending Then Exit Sub

                        Next

                        ActiveSection += 1

                        ReportProgress(Section)

                        If CancelPending Then Exit Sub

                    End If

                    If Options.RebuildDocumentsOther = True Then

                        Dim SectionName As String = "Ostatní doklady"
                        Dim Section As New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, 1, 0, "Příprava...")
                        ReportProgress(Section)

                        Query = "SELECT   ID "

                        Query &= "FROM    DOKLADY with (nolock) "
                        ' Documents with the Neutral position form the other-documents section.
                        Query &= "WHERE   ID_TypDokladu=" & Documents.DocumentPosition.Neutral & " "
                        Query &= "        And Year(Datum)=" & Options.PeriodYear & "  "
                        Query &= If(Options.PeriodMonthdEnabled <> 0, " And Month(Datum)=" & Options.PeriodMonth, "")
                        Query &= If(Options.IDBranch > 0, " And ID_Stredisko=" & Options.IDBranch, "")

                        cmd.CommandText = Query

                        Dim arr As List(Of Integer) = cmd.ExecuteList

                        Dim i As Integer = 0
                        For Each itm As Integer In arr

                            Const txt As String = "Položka"
                            Dim txtPoložka As String = txt & ":" & (i + 1) & " z " & arr.Count
                            Section = New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, arr.Count, i, txtPoložka)

                            If Book.RebuildDocument(itm, Options.IDConfiguration) Then


                            Else
                                ActiveCount += 1
                            End If

                            i += 1
                            ReportProgress(Section)

                            If CancelPending Then Exit Sub

                        Next

                        ActiveSection += 1

                        ReportProgress(Section)

                        If CancelPending Then Exit Sub

                    End If

                    If Options.RebuildPayments = True Then

                        Dim SectionName As String = "Úhrady"
                        Dim Section As New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, 1, 0, "Příprava...")
                        ReportProgress(Section)

                        Query = "SELECT   ID "

                        ' Payments are filtered by period only; IDBranch is not applied here, so
                        ' the payments of every branch in the period are rebuilt.
                        Query &= "FROM    DOKLADY_Uhrady with (nolock) "
                        Query &= "WHERE   Year(Datum)=" & Options.PeriodYear & " "
                        Query &= If(Options.PeriodMonthdEnabled <> 0, " And Month(Datum)=" & Options.PeriodMonth, "")

                        cmd.CommandText = Query

                        Dim arr As List(Of Integer) = cmd.ExecuteList

                        Dim i As Integer = 0
                        For Each itm As Integer In arr

                            Const txt As String = "Položka"
                            Dim txtPoložka As String = txt & ":" & (i + 1) & " z " & arr.Count
                            Section = New ProgressInfoExtended(Options.ActiveSections, ActiveSection, SectionName, arr.Count, i, txtPoložka)


                            ' Payments use Book.RebuildPayment with the same configuration ID as
                            ' the other sections.
                            If Book.RebuildPayment(itm, Options.IDConfiguration) Then


                            Else
                                ActiveCount += 1
                            End If


                            i += 1
                            ReportProgress(Section)

                            If CancelPending Then Exit Sub

                        Next

                        ActiveSection += 1

                        ReportProgress(Section)

                        ' This is the last check before the Using block closes; a cancel here ends
                        ' the run the same way as reaching the end.
                        If CancelPending Then Exit Sub

                    End If


                End Using

            Catch ex As Exception
                ' The error is logged and rethrown, so the caller sees the run fail; items
                ' after the failing one are not rebuilt.
                Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                ' Throw without an argument keeps the original stack trace for the caller.
                Throw
            End Try

        End Sub

    End Class

End Namespace
