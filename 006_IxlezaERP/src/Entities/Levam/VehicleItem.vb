' Describes one vehicle match with ID, catalog, manufacturer, model, VIN, SSD and a variant list,
' all marked DataMember so a DataContractSerializer writes each of them.
Imports System.Runtime.Serialization

Namespace Entities.Levam
    <DataContract()>
    Public Class VehicleItem

        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property Catalog As String
        <DataMember()>
        Public Property Manufacturer As String
        <DataMember()>
        Public Property Model As String
        <DataMember()>
        Public Property VIN As String
        <DataMember()>
        Public Property SSD As String
        <DataMember()>
        Public Property Variants As List(Of VehicleVariantItem)

        ''' <summary>
        ''' Leaves VIN as Nothing, so serialized output from this overload carries a null VIN.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal catalog As String, ByVal manufacturer As String, ByVal model As String, ByVal variants As List(Of VehicleVariantItem), ByVal ssd As String)
            Me.ID = id
            Me.Catalog = catalog
            Me.Manufacturer = manufacturer
            Me.Model = model
            ' Keeps the caller's list reference rather than a copy.
            Me.Variants = variants
            Me.SSD = ssd
        End Sub

        ''' <summary>
        ''' Same as the first overload plus VIN; ssd stays the last parameter in both.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal catalog As String, ByVal manufacturer As String, ByVal model As String, ByVal vin As String, ByVal variants As List(Of VehicleVariantItem), ByVal ssd As String)
            Me.ID = id
            Me.Catalog = catalog
            Me.Manufacturer = manufacturer
            Me.Model = model
            Me.VIN = vin
            Me.Variants = variants
            Me.SSD = ssd
        End Sub

    End Class
End Namespace
