' Holds availability data for a catalog item: its delivery times, order and decision timestamps, a
' personal pickup option and foreign delivery text. The derived properties pick the delivery time
' with the earliest departure, then measure the span from a threshold or a given time to that
' entry's ETA. The class is abstract, so instances are always of a subclass.
Imports Ixleza.ERP.Catalogs.Products.DeliveryTimes
Imports Ixleza.ERP.Partners.Customer
Imports System
Imports System.ComponentModel

Namespace Catalogs.Products
    <Serializable, TypeConverter(GetType(ExpandableObjectConverter))>
    Public MustInherit Class CatalogItemAvailability
        Public Property DeliveryTimes As New List(Of CatalogItemProductDeliveryTime)
        Public ReadOnly Property FastestDeliveryTime As CatalogItemProductDeliveryTime
            Get
                Dim lFt As CatalogItemProductDeliveryTime = Nothing

                ' Ties keep the first entry found, since only a strictly earlier departure
                ' replaces it. An empty list returns Nothing.
                For Each lDt In Me.DeliveryTimes
                    If lFt Is Nothing Then
                        lFt = lDt
                    Else
                        If lDt.DepartureTime < lFt.DepartureTime Then
                            lFt = lDt
                        End If
                    End If
                Next

                Return lFt
            End Get
        End Property

        Public Property DecissionTime As Date = Nothing
        Public Property NearestOrderTreshold As Date = Nothing
        Public Property NearestSupplierDelivery As Date = Nothing

        Public ReadOnly Property NearestDeliveryDuration As TimeSpan
            Get
                ' An unset Date has zero ticks, so a missing threshold or delivery time yields a
                ' zero span.
                If Me.FastestDeliveryTime IsNot Nothing And Me.NearestOrderTreshold.Ticks > 0 Then
                    ' ETA 14:00 with threshold 10:00 gives four hours. An ETA before the threshold
                    ' gives a negative span.
                    Return New TimeSpan(Me.FastestDeliveryTime.ETA.Ticks - Me.NearestOrderTreshold.Ticks)
                End If

                Return New TimeSpan()
            End Get
        End Property

        Public ReadOnly Property NearestDeliveryDuration(DecissiveTime As Date) As TimeSpan
            Get
                ' The guard still requires NearestOrderTreshold to be set, even though the
                ' difference uses DecissiveTime.
                If Me.FastestDeliveryTime IsNot Nothing And Me.NearestOrderTreshold.Ticks > 0 Then
                    Return New TimeSpan(Me.FastestDeliveryTime.ETA.Ticks - DecissiveTime.Ticks)
                End If

                Return New TimeSpan()
            End Get
        End Property

        Public Property NearestPersonalPickup As PersonalPickup

        Public Property ForeignDeliveryInfo As String
    End Class
End Namespace
