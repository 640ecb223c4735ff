' Result of sending an order. Each item carries its committed quantity and prices, a status, and
' the order document it was placed in. Orders is derived from Items on every read rather than
' stored, so it always reflects the current item list.
Imports System.ComponentModel

Namespace Orders.Sending

    Public Class OrderInfo
        Inherits APIObject

        Public Property ID As Integer

        Public Property No As String

        Public Property Note As String

    End Class

    Public NotInheritable Class Response
        Inherits API.Response

        Public Property Items As New List(Of ResponseItem)

        ''' <summary>
        ''' Builds a new list on each call, keeping orders in first-seen sequence. Duplicates are
        ''' detected through List.Contains using OrderInfo equality. Items whose Order is Nothing
        ''' add a single Nothing entry.
        ''' </summary>
        Public ReadOnly Property Orders As List(Of OrderInfo)
            Get
                Dim Result As New List(Of OrderInfo)

                For Each Item As ResponseItem In Items
                    If Not Result.Contains(Item.Order) Then Result.Add(Item.Order)
                Next

                Return Result
            End Get
        End Property

    End Class

    Public NotInheritable Class ResponseItem
        Inherits Orders.ResponseItem

        ''' <summary>
        ''' Available quantity
        ''' </summary>
        Public Property QtyAvailable As Double = 0

        ''' <summary>
        ''' Accepted or commited quantity
        ''' </summary>
        Public Property QtyCommited As Double = 0

        ''' <summary>
        ''' Unit price of commited quantity
        ''' </summary>
        Public Property UnitPriceCommited As Double = 0

        ''' <summary>
        ''' Total price of commited quantity
        ''' </summary>
        Public Property TotalPriceCommited As Double = 0

        Public Property Order As OrderInfo = Nothing

        Public Property Status As ResponseItemStatus = ResponseItemStatus.none

    End Class

End Namespace
