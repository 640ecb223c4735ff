' Holds VehicleItem results with their manufacturer, model and a Sources value of Model or VIN.
' Items starts empty and is the only DataMember, so a DataContractSerializer writes just that
' list.
Imports System.Runtime.Serialization

Namespace Entities.Levam
    <DataContract()>
    Public Class Vehicles
        Public Enum Sources
            Model
            VIN
        End Enum

        Public Property ManufacturerID As Integer
        Public Property Manufacturer As String
        Public Property Model As String

        <DataMember()>
        Public Property Items As List(Of VehicleItem)
        Public Property Source As Sources

        Public Sub New(ByVal source As Sources, ByVal manufacturer As String, ByVal manufacturerID As Integer, ByVal model As String)
            Me.Manufacturer = manufacturer
            Me.ManufacturerID = manufacturerID
            Me.Model = model
            Me.Items = New List(Of VehicleItem)
            Me.Source = source
        End Sub
    End Class
End Namespace
