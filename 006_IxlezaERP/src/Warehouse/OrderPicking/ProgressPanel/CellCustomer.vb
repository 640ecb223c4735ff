' Customer cell of the order-picking progress panel, identified by the combination of transport,
' the IsInteBranch flag, customer and customer branch. The constructor builds its key from those
' four values; for example, 3, True, 42 and 1 give "3_True_42_1". SelectSubItems keeps only the
' sub-items of an order item that match all four values.
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.General.ProgressPanel
Imports Ixleza.ERP.Transportation

Namespace Warehouse.OrderPicking.ProgressPanel
    Public Class CellCustomer
        Inherits CellBase

        Public Overloads Property TransportID As Integer = -1
        Public Overloads Property IsInteBranch As Boolean = False
        Public Overloads Property CustomerID As Integer = -1
        Public Overloads Property CustomerBranchID As Integer = -1

        Sub New(TransportID As Integer, IsInteBranch As Boolean, CustomerID As Integer, CustomerBranchID As Integer, CustomerName As String)
            MyBase.New(TileTypes.Customer, $"{TransportID}_{IsInteBranch}_{CustomerID}_{CustomerBranchID}", CustomerName)

            Try

                Me.TransportID = TransportID
                Me.IsInteBranch = IsInteBranch
                Me.CustomerID = CustomerID
                Me.CustomerBranchID = CustomerBranchID

            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Public Overrides Function SelectSubItems(Item As CellItemBase) As List(Of CellSubItemBase)

            Try
                ' An item that is not a CellItemOrderItem, or a sub-item that is not a
                ' CellSubItemOrderItem, throws here or in the loop. The error is logged and an
                ' empty list is returned, discarding any matches already found.
                Dim NewItem As CellItemOrderItem = DirectCast(Item, CellItemOrderItem)

                Dim Output As New List(Of CellSubItemBase)

                For Each SubItem As CellSubItemOrderItem In NewItem.SubItems
                    If SubItem.TransportID = Me.TransportID And SubItem.IsInterbranch = Me.IsInteBranch And SubItem.CustomerID = Me.CustomerID And SubItem.CustomerBranchID = Me.CustomerBranchID Then
                        Output.Add(SubItem)
                    End If
                Next

                Return Output
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New List(Of CellSubItemBase)
            End Try

        End Function


    End Class
End Namespace
