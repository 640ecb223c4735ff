' Holds delivery-note search data: a search-type enum with one value, and a result object whose
' Items list holds note summaries while TotalItemsCount is set separately.
Namespace Entities
Public Class DeliveryNoteSearch

    Public Enum InvoiceSearchTypes As Integer

        InvoiceNumber = 1

    End Enum

End Class

Public Class DeliveryNoteSearchWhispers

    Public Property Items As List(Of DeliveryNoteSearchWhisperItem)
    Public Property TotalItemsCount As Integer

    Public Sub New()

        ' Starts the list empty, so callers can add items without a null check.
        Items = New List(Of DeliveryNoteSearchWhisperItem)

    End Sub

End Class

Public Class DeliveryNoteSearchWhisperItem

    Public Property ID As Integer
    Public Property GroupID As Integer
    Public Property DeliveryNoteNumber As String
    Public Property Issued As DateTime
    Public Property Total As Decimal
    Public Property PriceMJ As Decimal
    Public Property Currency As String

    ''' <summary>
    ''' Parameter order differs from property order: currency comes sixth and priceMJ seventh, so
    ''' positional calls must pass the string before the decimal.
    ''' </summary>
    Public Sub New(id As Integer, groupID As Integer, deliveryNoteNumber As String, issued As DateTime, total As Decimal, currency As String, priceMJ As Decimal)

        Me.ID = id
        Me.GroupID = groupID
        Me.DeliveryNoteNumber = deliveryNoteNumber
        Me.Issued = issued
        Me.Total = total
        Me.Currency = currency
        Me.PriceMJ = priceMJ

    End Sub

End Class

End Namespace
