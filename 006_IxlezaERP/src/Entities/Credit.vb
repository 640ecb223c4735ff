' Groups a credit total with debt figures and an overdue-invoice count, all filled in one
' constructor call.
Namespace Entities
    Public Class Credit
        Property Total As Double
        Property After As Double
        Property DebtBefore As Double
        Property DebtAfter As Double
        Property DebtWithoutInvoices As Double
        Property OverdueInvoicesCount As Integer

        ''' <summary>
        ''' Values are stored exactly as passed, with no checks, so DebtAfter is not derived from
        ''' DebtBefore or After.
        ''' </summary>
        Public Sub New(total As Double, after As Double, debtBefore As Double, debtAfter As Double, debtWithoutInvoices As Double, overdueInvoicesCount As Integer)
            Me.Total = total
            Me.After = after
            Me.DebtBefore = debtBefore
            Me.DebtAfter = debtAfter
            Me.DebtWithoutInvoices = debtWithoutInvoices
            Me.OverdueInvoicesCount = overdueInvoicesCount
        End Sub
    End Class
End Namespace
