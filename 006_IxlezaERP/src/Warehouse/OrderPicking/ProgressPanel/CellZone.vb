' Zone cell of the progress panel, keyed by the zone ID as text and carrying the zone's WhereFrom
' and WhereTo settings, which default to FromLocations and ToTransport. SelectSubItems returns the
' sub-items of an order item whose ZoneID equals this cell's.
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.General.ProgressPanel

Namespace Warehouse.OrderPicking.ProgressPanel
    Public Class CellZone
        Inherits CellBase

        Public Overloads Property ZoneID As Integer = -1
        Public Overloads Property WhereFrom As ZoneWhereFrom = ZoneWhereFrom.FromLocations
        Public Overloads Property WhereTo As ZoneWhereTo = ZoneWhereTo.ToTransport

        Sub New(ZoneID As Integer, ZoneName As String, WhereFrom As ZoneWhereFrom, WhereTo As ZoneWhereTo)
            MyBase.New(TileTypes.Zone, CStr(ZoneID), ZoneName)
            Me.ZoneID = ZoneID
            Me.WhereFrom = WhereFrom
            Me.WhereTo = WhereTo
        End Sub

        Public Overrides Function SelectSubItems(Item As CellItemBase) As List(Of CellSubItemBase)
            Try
                ' A non-CellItemOrderItem item, or a sub-item of another type, throws on the cast.
                ' The error is logged and an empty list is returned, even if some sub-items
                ' already matched.
                Dim NewItem As CellItemOrderItem = DirectCast(Item, CellItemOrderItem)

                Dim Output As New List(Of CellSubItemBase)

                For Each SubItem As CellSubItemOrderItem In NewItem.SubItems
                    If Me.ZoneID = SubItem.ZoneID Then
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
