' Bundles drive orders, route points, targets, documents and document items into one data
' contract. Each list uses EmitDefaultValue:=False, so a Nothing list is left out of serialized
' output rather than written as null. The constructor stores the caller's list references as they
' are.
Imports System.Runtime.Serialization

Namespace Logistics
    <DataContract>
    Public Class LogisticMainStructure
        <DataMember(EmitDefaultValue:=False)>
        Public Property DriveOrders As List(Of DriveOrder)
        <DataMember(EmitDefaultValue:=False)>
        Public Property Points As List(Of RoutePoint)
        <DataMember(EmitDefaultValue:=False)>
        Public Property Targets As List(Of RouteTarget)
        <DataMember(EmitDefaultValue:=False)>
        Public Property Documents As List(Of Document)
        <DataMember(EmitDefaultValue:=False)>
        Public Property DocumentItems As List(Of DocumentItem)
        Public Sub New(driveOrders As List(Of DriveOrder),
                       points As List(Of RoutePoint),
                       targets As List(Of RouteTarget),
                       documents As List(Of Document),
                       documentItems As List(Of DocumentItem))
            Me.DriveOrders = driveOrders
            Me.Points = points
            Me.Targets = targets
            Me.Documents = documents
            Me.DocumentItems = documentItems
        End Sub
        Public Sub New()
        End Sub
    End Class
End Namespace
