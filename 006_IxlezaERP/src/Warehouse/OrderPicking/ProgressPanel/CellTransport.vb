' Transport cell of the progress panel, keyed by the transport ID as text and created for each
' transport service when the panel reloads. SelectSubItems returns the sub-items of an order item
' whose TransportID equals this cell's. An item or sub-item of another type makes the cast throw;
' the error is logged and an empty list is returned.
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.General.ProgressPanel

Namespace Warehouse.OrderPicking.ProgressPanel
    Public Class CellTransport
        Inherits CellBase

        Public Overloads Property TransportID As Integer = -1

        Sub New(TransportID As Integer, TransportName As String)
            MyBase.New(TileTypes.Transport, CStr(TransportID), TransportName)
            Me.TransportID = TransportID
        End Sub

        Public Overrides Function SelectSubItems(Item As CellItemBase) As List(Of CellSubItemBase)
            Try
                Dim NewItem As CellItemOrderItem = DirectCast(Item, CellItemOrderItem)

                Dim Output As New List(Of CellSubItemBase)

                For Each SubItem As CellSubItemOrderItem In NewItem.SubItems
                    If Me.TransportID = SubItem.TransportID Then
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
