' Holds UnitItem entries with their shared manufacturer, family and model; Items starts as an
' empty list ready for appending.
Namespace Entities.Levam
    Public Class Units
        Public Property ManufacturerID As Integer
        Public Property Manufacturer As String
        Public Property Family As String
        Public Property Model As String
        Public Property Items As List(Of UnitItem)

        Public Sub New()
            Me.Items = New List(Of UnitItem)
        End Sub

    End Class
End Namespace
