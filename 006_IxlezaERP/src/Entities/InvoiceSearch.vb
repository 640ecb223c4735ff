' Holds invoice search data: a search-type enum with one value, and a result object whose Items
' list holds invoice summaries while TotalItemsCount is kept as a separate number.
Namespace Entities
Public Class InvoiceSearch

    Public Enum InvoiceSearchTypes As Integer

        InvoiceNumber = 1

    End Enum

End Class

Public Class InvoiceSearchWhispers

    Public Property Items As List(Of InvoiceSearchWhisperItem)
    Public Property TotalItemsCount As Integer

    Public Sub New()

        ' Starts the list empty, so Items is not Nothing after construction unless a caller
        ' replaces it.
        Items = New List(Of InvoiceSearchWhisperItem)

    End Sub

End Class

Public Class InvoiceSearchWhisperItem

    Public Property ID As Integer
    Public Property InvoiceNumber As String
    Public Property Issued As DateTime
    Public Property Total As Decimal
    Public Property Currency As String

    ''' <summary>
    ''' Each argument is copied into the property of the same name, and the parameter order matches
    ''' the property order.
    ''' </summary>
    Public Sub New(id As Integer, invoiceNumber As String, issued As DateTime, total As Decimal, currency As String)

        Me.ID = id
        Me.InvoiceNumber = invoiceNumber
        Me.Issued = issued
        Me.Total = total
        Me.Currency = currency

    End Sub

End Class

End Namespace
