' Turns the bar's state into SQL filter fragments and sets the date pickers from named ranges.
' Host code registers text and date columns, then asks SQL_GetTextQry or SQL_GetDateQry for a
' parenthesized condition, or for its own query wrapped as a derived table and filtered. cSQLDat
' renders date values as quoted day-first literals stretched to whole days. History menu keys map
' onto StartDateRanges, and RaiseSearchClick is the one place SearchClick is raised.
Partial Public Class IFormMainBarToolbox
    ''' <summary>
    ''' The DateSelectorType setter and SetPadding both have a case for every member listed here.
    ''' </summary>
    Public Enum DateSelectorTypes
        None = 0
        FromToDate = 1
        SingleDate = 3


        Year = 5
        YearMonth = 6

        SingleDateFromToNow = 7


    End Enum

    ''' <summary>
    ''' Raised only from RaiseSearchClick, after the current text has been saved to history.
    ''' </summary>
    Public Event SearchClick()
    Private iDefaultSearchOptions As SearchOptions = SearchOptions.StartWith
    Private iSelectedSearchOptions As SearchOptions = SearchOptions._notset
    Public Property DefaultSearchOptions() As SearchOptions
        Get
            Return iDefaultSearchOptions
        End Get
        Set(ByVal value As SearchOptions)
            iDefaultSearchOptions = value
        End Set
    End Property

    Public Property SelectedSearchOptions() As SearchOptions
        Get
            ' Falls back to DefaultSearchOptions while nothing has been selected. SaveConfig
            ' stores this effective value.
            If iSelectedSearchOptions = SearchOptions._notset Then
                Return iDefaultSearchOptions
            Else
                Return iSelectedSearchOptions
            End If

        End Get
        Set(ByVal value As SearchOptions)
            iSelectedSearchOptions = value
        End Set
    End Property

    ''' <summary>
    ''' Registered columns in insertion order. The SQL builders, LoadConfig, ResetConfig and
    ''' SaveConfig all iterate these lists.
    ''' </summary>
    Friend SearchColumnsText As New List(Of SearchColumn)
    Friend SearchColumnsDate As New List(Of SearchColumn)


    Public Sub AddSearchColumn(ColumnName As String, ColumnKey As String)
        AddSearchColumn(ColumnName, ColumnKey, True)
    End Sub

    Public Sub AddSearchColumn(ColumnName As String, ColumnKey As String, Checked As Boolean)
        Try

            ' Duplicates are detected by an exact, case-sensitive comparison on Key, so the first
            ' registration's caption and flag win. The caption is translated once, here.
            For Each col As SearchColumn In SearchColumnsText
                If col.Key = ColumnKey Then
                    Return
                End If
            Next

            Dim c As New SearchColumn
            With c
                .Key = ColumnKey
                .Text = Ixleza.ERP.Culture.Translation.Translator.TranslateObject(ColumnName)
                .Active = Checked
            End With

            SearchColumnsText.Add(c)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub AddDateColumn(ColumnName As String, ColumnKey As String)
        AddDateColumn(ColumnName, ColumnKey, True)
    End Sub

    Public Sub AddDateColumn(ColumnName As String, ColumnKey As String, Checked As Boolean)
        ' Same duplicate rule as AddSearchColumn, but exceptions are not caught here.
        For Each col As SearchColumn In SearchColumnsDate
            If col.Key = ColumnKey Then
                Return
            End If
        Next

        Dim c As New SearchColumn
        With c
            .Key = ColumnKey
            .Text = Ixleza.ERP.Culture.Translation.Translator.TranslateObject(ColumnName)
            .Active = Checked
        End With

        SearchColumnsDate.Add(c)
    End Sub

    ''' <summary>
    ''' The default range is a single day. Assigning StartDateRange immediately rewrites both date
    ''' editors.
    ''' </summary>
    Private iStartDateRange As Enums.StartDateRanges = Enums.StartDateRanges.LastDay
    Public Property StartDateRange() As Enums.StartDateRanges
        Get
            Return iStartDateRange
        End Get
        Set(ByVal value As Enums.StartDateRanges)
            iStartDateRange = value
            SetStartDateRange()
        End Set
    End Property

    Private Sub SetStartDateRange()
        SetStartDateRange(iStartDateRange)
    End Sub

    ''' <summary>
    ''' Each case sets From before To, so the ordering handlers adjust whichever editor is out of
    ''' step. Values keep the current time of day, and cSQLDat later widens them to whole days.
    ''' Cases with no body leave both editors unchanged.
    ''' </summary>
    Private Sub SetStartDateRange(ByVal Range As Enums.StartDateRanges)
        Select Case Range
            Case Enums.StartDateRanges.LastDay
                FieldDateFrom.Value = Now
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.Yesterday
                FieldDateFrom.Value = Now.AddDays(-1)
                FieldDateTo.Value = Now.AddDays(-1)

            Case Enums.StartDateRanges.LastWeek
                FieldDateFrom.Value = Now.AddDays(-7)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.LastTwoWeeks
                FieldDateFrom.Value = Now.AddDays(-14)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.LastMonth
                FieldDateFrom.Value = Now.AddMonths(-1)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.LastQuarter
                FieldDateFrom.Value = Now.AddMonths(-3)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.LastSixMonths
                FieldDateFrom.Value = Now.AddMonths(-6)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.LastYear
                FieldDateFrom.Value = Now.AddYears(-1)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.LastCompleteWeek
                ' nic

            Case Enums.StartDateRanges.LastCompleteMonth
                ' From is day 1 of the previous month. DateSerial with day 0 rolls back to the
                ' last day of the previous month, so with the clock in month 3 the range covers
                ' month 2 from day 1 to its last day.
                FieldDateFrom.Value = DateAdd("m", -1, DateSerial(Now.Year, Now.Month, 1))
                FieldDateTo.Value = DateSerial(Now.Year, Now.Month, 0)

            Case Enums.StartDateRanges.LastCompleteQuarter

            Case Enums.StartDateRanges.LastCompleteSixMonths

            Case Enums.StartDateRanges.LastCompleteYear
                FieldDateFrom.Value = DateSerial(Now.Year - 1, 1, 1)
                FieldDateTo.Value = DateSerial(Now.Year - 1, 12, 31)

            Case Enums.StartDateRanges.ThisWeek

                Dim mDayOfWeek As Integer = Now.DayOfWeek
                ' DayOfWeek counts Sunday as 0, and mapping it to 7 makes Monday the week start.
                ' Wednesday (3) goes back 2 days, and Sunday (7) goes back 6, both landing on
                ' Monday.
                If mDayOfWeek < 1 Then mDayOfWeek = mDayOfWeek + 7

                Dim mD = mDayOfWeek - 1

                Dim zacatekTydne As Date = Now.AddDays(-mD)

                FieldDateFrom.Value = zacatekTydne
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.ThisMonth
                FieldDateFrom.Value = DateSerial(Now.Year, Now.Month, 1)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.ThisQuarter
                ' Finds the first month of the quarter. For month 8, Int(7 / 3) = 2 and 2 * 3 + 1
                ' = 7, so the range starts on day 1 of month 7.
                FieldDateFrom.Value = DateSerial(Now.Year, (Int((Now.Month - 1) / 3) * 3) + 1, 1)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.ThisSixMonths
                ' Same arithmetic for half-years: month 8 gives Int(7 / 6) * 6 + 1 = 7, and month
                ' 5 gives 1.
                FieldDateFrom.Value = DateSerial(Now.Year, (Int((Now.Month - 1) / 6) * 6) + 1, 1)
                FieldDateTo.Value = Now

            Case Enums.StartDateRanges.ThisYear
                FieldDateFrom.Value = DateSerial(Now.Year, 1, 1)
                FieldDateTo.Value = Now

        End Select


    End Sub

    ''' <summary>
    ''' Returns an empty string when no text columns exist, the text is empty, or no column is
    ''' active; otherwise the active columns are ORed in one pair of parentheses. For example,
    ''' StartWith, text ab and active keys Name and t.Code give ( [Name] like 'ab%' OR t.Code like
    ''' 'ab%' ), with extra spaces.
    ''' </summary>
    Public Function SQL_GetTextQry() As String
        If SearchColumnsText.Count = 0 Then
            Return ""
        Else
            If SearchText = "" Then
                Return ""
            Else

                Dim mQry As String = ""
                Dim mSearchText As String = ""

                ' Any option other than these four leaves the pattern as an empty string.
                Select Case SelectedSearchOptions
                    Case SearchOptions.StartWith
                        mSearchText = SearchText & "%"
                    Case SearchOptions.Contains
                        mSearchText = "%" & SearchText & "%"
                    Case SearchOptions.EndsWith
                        mSearchText = "%" & If(SearchText, "")
                    Case SearchOptions.Exact
                        mSearchText = If(SearchText, "")
                End Select

                ' Single quotes are doubled to match SQL string literal syntax, after the
                ' wildcards have been added.
                mSearchText = mSearchText.Replace("'", "''")

                For Each c As SearchColumn In SearchColumnsText
                    If c.Active Then
                        ' Keys containing a dot, such as table-qualified names, are emitted as
                        ' written. All other keys are wrapped in square brackets.
                        If c.Key.Contains(".") Then
                            If mQry.Length = 0 Then
                                mQry &= " " & c.Key & " like '" & mSearchText & "'   "
                            Else
                                mQry &= " OR " & c.Key & " like '" & mSearchText & "'   "
                            End If
                        Else
                            If mQry.Length = 0 Then
                                mQry &= " [" & c.Key & "] like '" & mSearchText & "'   "
                            Else
                                mQry &= " OR [" & c.Key & "] like '" & mSearchText & "'   "
                            End If

                        End If
                    End If
                Next

                Return If(mQry.Length = 0, "", "(" & mQry & ")")
            End If
        End If

    End Function

    ''' <summary>
    ''' Wraps the original query as derived table DTBL and filters it. With no condition, the
    ''' original text comes back unchanged.
    ''' </summary>
    Public Function SQL_GetTextQry(OrigQry As String) As String
        Dim qryPart As String = SQL_GetTextQry()
        If qryPart.Length = 0 Then
            Return OrigQry
        Else
            Return "SELECT * FROM (" & OrigQry & ") DTBL WHERE  " & qryPart
        End If
    End Function

    ''' <summary>
    ''' Builds one term per active column, all ORed together. With DateSelectorType None, no term is
    ''' added and the result is empty.
    ''' </summary>
    Public Function SQL_GetDateQry() As String
        If SearchColumnsDate.Count = 0 Then
            Return ""
        Else
            Dim mQry As String = ""

            For Each c As SearchColumn In SearchColumnsDate
                If c.Active Then
                    Select Case DateSelectorType
                        Case DateSelectorTypes.SingleDate
                            ' SingleDate covers the whole start day, from 00:00:00 to 23:59:59 of
                            ' the same date.
                            mQry = mQry & If(mQry.Length > 0, " OR ", "") & "  (" & c.Key & " >= " & cSQLDat(FieldDateFrom.Value, True) & "  AND " & c.Key & " <= " & cSQLDat(FieldDateFrom.Value, False) & ") "
                        Case DateSelectorTypes.FromToDate
                            mQry = mQry & If(mQry.Length > 0, " OR ", "") & "  (" & c.Key & " >= " & cSQLDat(FieldDateFrom.Value, True) & "  AND " & c.Key & " <= " & cSQLDat(FieldDateTo.Value, False) & ") "

                        Case DateSelectorTypes.Year
                            mQry &= If(mQry.Length > 0, " OR ", "") & "  (Year(" & c.Key & ") = " & FieldFiscalYear.SelectedItem.DataValue & ") "

                        Case DateSelectorTypes.YearMonth
                            ' Month value 0 is the "--" entry offered while FiscalMonthAllowsNull
                            ' is on, and it filters by year alone.
                            If FieldFiscalMonth.SelectedItem.DataValue = 0 Then
                                mQry &= If(mQry.Length > 0, " OR ", "") & "  (Year(" & c.Key & ") = " & FieldFiscalYear.SelectedItem.DataValue & ") "

                            Else
                                mQry &= If(mQry.Length > 0, " OR ", "") & "  (Year(" & c.Key & ") = " & FieldFiscalYear.SelectedItem.DataValue & "  AND Month(" & c.Key & ") = " & FieldFiscalMonth.SelectedItem.DataValue & ") "

                            End If

                        Case DateSelectorTypes.SingleDateFromToNow
                            mQry = mQry & If(mQry.Length > 0, " OR ", "") & "  (" & c.Key & " >= " & cSQLDat(FieldDateFrom.Value, True) & "  AND " & c.Key & " <= " & cSQLDat(Now, False) & ") "

                    End Select
                End If
            Next
            ' Outer parentheses only when more than one date column is defined, counting inactive
            ' ones too, and at least one term was built.
            If SearchColumnsDate.Count > 1 AndAlso mQry.Length > 0 Then
                Return "(" & mQry & ")"
            Else
                Return mQry
            End If
        End If

    End Function

    ''' <summary>
    ''' Nothing, a date on day 1 of month 1 in year 1, or a value CDate cannot convert all yield the
    ''' bare keyword Null. Any other value becomes a quoted literal with day, month and year first,
    ''' then hours, minutes and seconds.
    ''' </summary>
    Public Shared Function cSQLDat(ByVal d As Object) As String
        ' Forces a string into SQL format for dates

        Dim sqlDate As String

        Try
            If d Is Nothing Then
                Return "Null"
            End If

            Dim dt As Date = CDate(d)
            If dt.Year = 1 And dt.Month = 1 And dt.Day = 1 Then
                Return "Null"
            Else
                sqlDate = "'" & Format(dt, "dd.MM.yyyy HH:mm:ss") & "'"
            End If

        Catch
            Return "Null"
        End Try

        Return sqlDate

    End Function


    ''' <summary>
    ''' Same rules, except that any date in year 1 yields Null and the time part is replaced:
    ''' BeginDay gives the dd.MM.yyyy date followed by 00:00:00, otherwise it is followed by
    ''' 23:59:59.
    ''' </summary>
    Public Shared Function cSQLDat(ByVal d As Object, BeginDay As Boolean) As String
        ' Forces a string into SQL format for dates

        Dim sqlDate As String

        Try
            If d Is Nothing Then
                Return "Null"
            End If

            Dim dt As Date = CDate(d)
            If dt.Year = 1 Then
                Return "Null"
            Else

                If BeginDay Then
                    sqlDate = "'" & Format(dt, "dd.MM.yyyy 00:00:00") & "'"
                Else
                    sqlDate = "'" & Format(dt, "dd.MM.yyyy 23:59:59") & "'"
                End If

            End If

        Catch
            Return "Null"
        End Try

        Return sqlDate

    End Function

    Public Function SQL_GetDateQry(OrigQry As String) As String
        Dim qryPart As String = SQL_GetDateQry()
        If qryPart.Length = 0 Then
            Return OrigQry
        Else
            Return "SELECT * FROM (" & OrigQry & ") DTBL WHERE  " & qryPart
        End If
    End Function

    ''' <summary>
    ''' Each menu button maps onto a StartDateRanges value (Today to LastDay, LastHalfYear to
    ''' LastSixMonths, the start-of-month and start-of-year buttons to ThisMonth and ThisYear). It
    ''' rewrites the date editors and runs the search at once, leaving StartDateRange itself
    ''' unchanged.
    ''' </summary>
    Private Sub ITools_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles ITools.ToolClick
        Select Case e.Tool.Key

            Case "DatePeriod_Today"
                SetStartDateRange(Enums.StartDateRanges.LastDay)
                RaiseSearchClick()

            Case "DatePeriod_Yesterday"
                SetStartDateRange(Enums.StartDateRanges.Yesterday)
                RaiseSearchClick()

            Case "DatePeriod_LastWeek"
                SetStartDateRange(Enums.StartDateRanges.LastWeek)
                RaiseSearchClick()

            Case "DatePeriod_LastTwoWeeks"
                SetStartDateRange(Enums.StartDateRanges.LastTwoWeeks)
                RaiseSearchClick()

            Case "DatePeriod_LastMonth"
                SetStartDateRange(Enums.StartDateRanges.LastMonth)
                RaiseSearchClick()

            Case "DatePeriod_LastQuarter"
                SetStartDateRange(Enums.StartDateRanges.LastQuarter)
                RaiseSearchClick()

            Case "DatePeriod_LastHalfYear"
                SetStartDateRange(Enums.StartDateRanges.LastSixMonths)
                RaiseSearchClick()

            Case "DatePeriod_LastYear"
                SetStartDateRange(Enums.StartDateRanges.LastYear)
                RaiseSearchClick()

            Case "DatePeriod_FromStartOfMonth"
                SetStartDateRange(Enums.StartDateRanges.ThisMonth)
                RaiseSearchClick()

            Case "DatePeriod_FromStartOfYear"
                SetStartDateRange(Enums.StartDateRanges.ThisYear)
                RaiseSearchClick()

        End Select
    End Sub

    Private Sub RaiseSearchClick()
        ' Saves the text, notifies listeners, then starts the background history reload, so the
        ' reloaded list can include the text just saved.
        HistorySave()
        RaiseEvent SearchClick()
        HistoryLoad()
    End Sub


End Class
