Imports Core.UI.Controls

''' <summary>
''' Each test raises GetData through InitAsync with a customer id, pumps messages until the handler
''' has run and the result is applied, then judges the drawing by counting pixels of exact colours
''' in a rendered bitmap.
''' </summary>
Public Class CustomerControlsTests
    ''' <summary>Runs the message loop until done() holds (at most 10 s).</summary>
    Private Shared Sub PumpUntil(done As Func(Of Boolean))
        ' The loop is bounded by a deadline and returns quietly on timeout, leaving the assertions
        ' that follow to report the failure.
        Dim until = Date.Now.AddSeconds(10)
        Do Until done() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Lets the background load's completion, posted to this thread, run.</summary>
    Private Shared Sub PumpFor(ms As Integer)
        ' A fixed wait is used because nothing observable signals that the loaded result has been
        ' applied after GetData returns.
        Dim until = Date.Now.AddMilliseconds(ms)
        Do Until Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' The comparison is exact on ARGB, so blended edge pixels do not count; a colour is found only
    ''' where it is drawn solid.
    ''' </summary>
    Private Shared Function CountPixels(bmp As Bitmap, c As Color) As Integer
        Dim n = 0
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).ToArgb() = c.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    Private Shared Function Render(c As Control) As Bitmap
        ' DrawToBitmap paints the control into an offscreen bitmap the size of the control.
        Dim bmp As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(bmp, New Rectangle(Point.Empty, c.Size))
        Return bmp
    End Function

    ''' <summary>The credit gauges show what GetData returned: debts within credit green, overdue debts above the limit crimson.</summary>
    <Fact>
    Public Sub CreditInfoDrawsTheDataOfGetData()
        Using f As New Form With {.ClientSize = New Size(320, 420)}, info As New ICustomerCreditInfo With {.Dock = DockStyle.Fill}
            f.Controls.Add(info)
            f.Show()
            ' -1 marks that GetData has not run yet; every id requested here is positive.
            Dim asked As Integer = -1
            AddHandler info.GetData, Sub(id As Integer, ByRef d As ICustomerCreditInfoData)
                                         asked = id
                                         d.Currency = "CZK"
                                         ' Debts of 50000 against a credit of 200000 lie within
                                         ' the limit, while overdue debts of 150000 exceed the
                                         ' 100000 allowed after the due date.
                                         d.CreditBeforeDueDate = 200000 : d.DebtsTotal = 50000
                                         d.CreditAfterDueDate = 100000 : d.DebtsOverdue = 150000
                                     End Sub
            Using before = Render(info)
                ' Before InitAsync no data has been drawn, so no green may appear.
                Assert.Equal(0, CountPixels(before, Color.SeaGreen))
            End Using
            info.InitAsync(42)
            ' The first wait lasts until the handler has run; the 500 ms that follow let the
            ' completion repaint the control.
            PumpUntil(Function() asked = 42) : PumpFor(500)
            Using after = Render(info)
                Assert.Equal(42, asked)
                Assert.True(CountPixels(after, Color.SeaGreen) > 0, "debts within the credit limit draw a green gauge")
                Assert.True(CountPixels(after, Color.Crimson) > 0, "overdue debts above the limit draw a crimson gauge")
            End Using
        End Using
    End Sub

    ''' <summary>The turnover chart draws one bar per period of GetData, peaks green at or above the average and crimson below.</summary>
    <Fact>
    Public Sub OverviewDrawsTheTurnoverOfGetData()
        Using f As New Form With {.ClientSize = New Size(320, 420)}, ov As New ICustomerOverview With {.Dock = DockStyle.Fill}
            f.Controls.Add(ov)
            f.Show()
            Dim asked As Integer = -1
            AddHandler ov.GetData, Sub(id As Integer, ByRef d As ICustomerOverviewData)
                                       asked = id
                                       d.Currency = "CZK"
                                       ' With an average of 500, the periods of 1000 and 800 are
                                       ' at or above it (green) and the period of 100 is below it
                                       ' (crimson).
                                       d.ValueHigh = 1000 : d.ValueAverage = 500 : d.ValueLow = 100 : d.CurrentValue = 800 : d.ValueSummary = 1900
                                       d.Turnover.Add(New Date(2024, 1, 1), 1000)
                                       d.Turnover.Add(New Date(2024, 2, 1), 100)
                                       d.Turnover.Add(New Date(2024, 3, 1), 800)
                                   End Sub
            ov.InitAsync(7)
            PumpUntil(Function() asked = 7) : PumpFor(500)
            Using bmp = Render(ov)
                Assert.True(CountPixels(bmp, Color.FromArgb(14, 212, 41)) > 0, "a period at or above the average gets a green peak")
                Assert.True(CountPixels(bmp, Color.Crimson) > 0, "a period below the average gets a crimson peak")
            End Using
        End Using
    End Sub

    ''' <summary>A second InitAsync while the first customer still loads shows the second customer's data.</summary>
    <Fact>
    Public Sub CreditInfoShowsTheCustomerAskedLast()
        ' The gate holds customer 1's load inside GetData, so the second InitAsync arrives while
        ' the first is still in progress; the 5000 ms timeout stops a missed Set from hanging the
        ' test.
        Using f As New Form With {.ClientSize = New Size(320, 420)}, info As New ICustomerCreditInfo With {.Dock = DockStyle.Fill}, gate As New Threading.ManualResetEventSlim(False)
            f.Controls.Add(info)
            f.Show()
            Dim asked As Integer = -1
            AddHandler info.GetData, Sub(id As Integer, ByRef d As ICustomerCreditInfoData)
                                         asked = id
                                         If id = 1 Then gate.Wait(5000)
                                         d.Currency = "CZK"
                                         d.CreditBeforeDueDate = 200000 : d.DebtsTotal = 50000
                                         ' Customer 2 has no overdue debt, so any crimson could
                                         ' only come from customer 1's older result.
                                         d.CreditAfterDueDate = 100000 : d.DebtsOverdue = If(id = 1, 150000, 0)
                                     End Sub
            info.InitAsync(1)
            ' Waiting until customer 1's handler is blocked on the gate makes the second request
            ' overlap the first.
            PumpUntil(Function() asked = 1)
            info.InitAsync(2)
            ' Releasing the gate lets the older load finish, and its result must not replace
            ' customer 2's.
            gate.Set()
            PumpUntil(Function() asked = 2) : PumpFor(500)
            Using bmp = Render(info)
                Assert.Equal(2, asked)
                Assert.Equal(0, CountPixels(bmp, Color.Crimson))
            End Using
        End Using
    End Sub

    ''' <summary>A second InitAsync while the first customer still loads shows the second customer's turnover.</summary>
    <Fact>
    Public Sub OverviewShowsTheCustomerAskedLast()
        Using f As New Form With {.ClientSize = New Size(320, 420)}, ov As New ICustomerOverview With {.Dock = DockStyle.Fill}, gate As New Threading.ManualResetEventSlim(False)
            f.Controls.Add(ov)
            f.Show()
            Dim asked As Integer = -1
            AddHandler ov.GetData, Sub(id As Integer, ByRef d As ICustomerOverviewData)
                                       asked = id
                                       If id = 1 Then gate.Wait(5000)
                                       d.Currency = "CZK"
                                       d.ValueHigh = 1000 : d.ValueAverage = 500 : d.ValueLow = 100 : d.CurrentValue = 800 : d.ValueSummary = 1900
                                       d.Turnover.Add(New Date(2024, 1, 1), 1000)
                                       ' Customer 2 has only the period of 1000, above the average
                                       ' of 500, so only customer 1's period of 100 could draw
                                       ' crimson.
                                       If id = 1 Then d.Turnover.Add(New Date(2024, 2, 1), 100)
                                   End Sub
            ov.InitAsync(1)
            PumpUntil(Function() asked = 1)
            ov.InitAsync(2)
            gate.Set()
            PumpUntil(Function() asked = 2) : PumpFor(500)
            Using bmp = Render(ov)
                Assert.Equal(2, asked)
                Assert.Equal(0, CountPixels(bmp, Color.Crimson))
            End Using
        End Using
    End Sub
End Class
