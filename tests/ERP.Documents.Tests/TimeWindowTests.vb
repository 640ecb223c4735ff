Imports Ixleza.ERP.Documents.Orders.Customer.CustomOrders

Public Class TimeWindowTests

    <Fact>
    Public Sub WindowWithoutAnEndStillRejectsTimesBeforeItsStart()
        ' -1 for the end hour and minute means the window has no end.
        Dim w As New TimeWindow(8, 0, -1, -1)
        ' 7:30 falls before the 8:00 start and is rejected; 9:00 is inside the window.
        Assert.False(w.ContainsTime(7, 30))
        Assert.True(w.ContainsTime(9, 0))
    End Sub

End Class
