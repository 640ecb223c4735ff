Imports System.Runtime.Serialization

Namespace Entities
<DataContract()>
Public Class ProductsManufacturers
    <DataMember()>
    Public Property ID() As Integer = -1
    <DataMember()>
    Public Property Name() As String
    <DataMember()>
    Public Property ProductsCount As Integer
    ''' <summary>
    ''' All three data members must be supplied at creation.
    ''' </summary>
    Public Sub New(id As Integer, name As String, productsCount As Integer)
        Me.ID = id
        Me.Name = name
        Me.ProductsCount = productsCount
    End Sub
End Class
End Namespace
