Imports Ixleza.ERP.Marketing.Promotions
Imports Condition = Ixleza.ERP.Marketing.Promotions.ItemConditioned.Condition

' How many times the order's lines fulfil a promotion condition on a required amount.
Public Class ItemConditionedTests

    ''' <summary>
    ''' Rows: 199.6 against 100 holds one whole multiple; three lines of 0.15 make 0.45, a sum that
    ''' as Double comes out just under 0.45, yet must still count once; 99999.96 against 100000
    ''' falls short and gives 0.
    ''' </summary>
    <Theory>
    <InlineData(199.6, 1, 100.0, 1)>
    <InlineData(0.15, 3, 0.45, 1)>
    <InlineData(99999.96, 1, 100000.0, 0)>
    Public Sub RequiredAmountCountsWholeMultiplesOnly(LinePrice As Double, Lines As Integer, Required As Double, Expected As Integer)
        Dim order As New PromoEvaluation(-1, Ixleza.ElvaLia.Culture.Currencies.CZK)
        For i = 1 To Lines
            ' Each line uses the same 5 that the condition below is given.
            order.Add(New PromoEvaluationItem(5, 1, LinePrice, LinePrice))
        Next
        Using promos As New Promotions(order, True, ItemConditioned.AccessibilityOptions.Anywhere)
            Dim promo As New Promotion(promos, 1, "P", DBNull.Value, DBNull.Value)
            Dim item As New ItemConditioned(promo, 1, "I", "", ItemConditioned.EvaluationMethods.CurrentOrder, ItemConditioned.ApplicationOptions.ProvideUnlimited, False, False)
            Dim c As New Condition(item, 1, Condition.ConditionOptions.RequiredAmount, 0, "", Required, 5, "", "", "")
            Assert.Equal(Expected, c.QtyAvailabile)
        End Using
    End Sub

End Class
