''' <summary>
''' What ICustomerCreditInfo draws for one customer: the credit limits before and after the due
''' date, the debts (total, overdue, on delivery notes, on invoices) in Currency, a rating text and
''' whether the credit is overloaded (a warning is drawn). A GetData handler fills it.
''' </summary>
Public Class ICustomerCreditInfoData
  Public Property Currency As String = ""
  Public Property CreditBeforeDueDate As Double = 0
  Public Property CreditAfterDueDate As Double = 0
  Public Property DebtsOverdue As Double = 0
  Public Property DebtsTotal As Double = 0
  Public Property DebtsTotalAtDeliveryNote As Double = 0
  Public Property DebtsTotalAtInvoice As Double = 0
  ''' <summary>Shown only when not empty.</summary>
  Public Property Rating As String = ""
  Public Property Overloaded As Boolean = False
End Class
