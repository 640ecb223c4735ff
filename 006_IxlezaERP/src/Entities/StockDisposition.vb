' Holds one stock location's ID and quantity, with an optional free-text foreign delivery time,
' and renders the quantity for display capped at a chosen limit.
Namespace Entities

<Serializable>
Public Class StockDisposition

#Region "Properties"

    Public Property StockID As Integer
    Public Property Amount As Double
    Public Property ForeignDeliveryTime As String

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(stockID As Integer, amount As Double)
        Me.StockID = stockID
        Me.Amount = amount
    End Sub

    Public Sub New(stockID As Integer, amount As Double, foreignDeliveryTime As String)
        Me.StockID = stockID
        Me.Amount = amount
        Me.ForeignDeliveryTime = foreignDeliveryTime
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Only the limits 0, 5, 10 and 100 are recognised. Limit 0 hides the amount as an empty
    ''' string. With limit 10, an Amount of 12 gives "&gt; 10" and an Amount of 7 gives "7". Any
    ''' other limit, such as 20, returns the full amount unchanged.
    ''' </summary>
    Public Function GetLimitedAmount(limit As Double) As String

        Dim currentAmount As Double = Amount

        If limit = 0 Then
            Return ""
        ElseIf limit = 5 Then
            Return If(currentAmount > 5, "> 5", currentAmount.ToString)
        ElseIf limit = 10 Then
            Return If(currentAmount > 10, "> 10", currentAmount.ToString)
        ElseIf limit = 100 Then
            Return If(currentAmount > 100, "> 100", currentAmount.ToString)
        End If

        Return currentAmount.ToString

    End Function

#End Region


End Class
End Namespace
