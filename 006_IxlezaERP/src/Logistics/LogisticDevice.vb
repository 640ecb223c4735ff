' Holds a device's ID and name together with its drive orders, keeping the list reference the
' caller passed in.
Namespace Logistics
    Public Class LogisticDevice
        Public ID As Integer
        Public Name As String
        Public DriveOrders As List(Of DriveOrder)
        Public Sub New(id As Integer, name As String, driveOrders As List(Of DriveOrder))
            Me.ID = id
            Me.Name = name
            Me.DriveOrders = driveOrders
        End Sub
        Public Sub New()

        End Sub
    End Class
End Namespace
