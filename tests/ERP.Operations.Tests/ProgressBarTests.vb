Imports Ixleza.ERP.General.ProgressPanel

' A progress bar's share of each status, by item count and by quantity.
Public Class ProgressBarTests

    <Fact>
    Public Sub QuantityShareUsesTheFractionalTotal()
        Using bar As New ProgressBar
            bar.ProgressBarParts.Add(ProgressStatusTypes.Done, New ProgressBarPart With {.Status = ProgressStatusTypes.Done, .NumberOfItems = 1, .Quantity = 0.3})
            bar.ProgressBarParts.Add(ProgressStatusTypes.NotStarted, New ProgressBarPart With {.Status = ProgressStatusTypes.NotStarted, .NumberOfItems = 1, .Quantity = 0.1})
            Assert.Equal(0.75, bar.PercentageQuantity(ProgressStatusTypes.Done), 9)
        End Using
    End Sub

End Class
