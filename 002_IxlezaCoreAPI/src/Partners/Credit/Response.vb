Namespace Partners.Credit

    ''' <summary>
    ''' The percentages are whole numbers and Exceeded is a plain flag. None of them are recomputed
    ''' from Limit or Debts, so they can disagree with the amounts after changes.
    ''' </summary>
    Public Class Response
        Inherits API.Response

        ''' <summary>
        ''' Total credit limit
        ''' </summary>
        Public Property Limit As Double

        ''' <summary>
        ''' Overdue credit limit
        ''' </summary>
        Public Property LimitOverdue As Double

        ''' <summary>
        ''' Total partner debts
        ''' </summary>
        Public Property Debts As Double

        ''' <summary>
        ''' Part of debts already overdue
        ''' </summary>
        Public Property DebtsOverdue As Double

        ''' <summary>
        ''' Debts made from delivery notes not yet invoiced
        ''' </summary>
        Public Property DebstDeliveryNotes As Double

        ''' <summary>
        ''' Count of overdue invoices
        ''' </summary>
        Public Property CountInvoiceOverdue As Integer

        ''' <summary>
        ''' Percentage used credit limit
        ''' </summary>
        Public Property PercentageDebts As Integer

        ''' <summary>
        ''' Percentage used overdue credit limit
        ''' </summary>
        Public Property PercentageDebtsOverdue As Integer

        ''' <summary>
        ''' True if any debts exceeded credit limit or overdue credit limit
        ''' </summary>
        Public Property Exceeded As Boolean

    End Class

End Namespace
