' Manufacturer lists and their items, marked for data-contract serialization. Each item carries an
' ID, a name and a state taken from the nested enum.
Namespace Entities.TecDoc

<Runtime.Serialization.DataContract>
Public Class Manufacturers
    ''' <summary>
    ''' DataContractSerializer does not run constructors, so after deserialization Items holds
    ''' whatever list the data supplied.
    ''' </summary>
    <Runtime.Serialization.DataMember>
    Public Property Items() As List(Of ManufacturerItem)

    Public Sub New()
        Me.Items = New List(Of ManufacturerItem)
    End Sub
End Class

<Runtime.Serialization.DataContract>
Public Class ManufacturerItem
    <Runtime.Serialization.DataMember>
    Public Property ID As Long
    <Runtime.Serialization.DataMember>
    Public Property Name As String
    <Runtime.Serialization.DataMember>
    Public Property State As States

    Public Sub New(ByVal id As Long, ByVal name As String, ByVal state As States)
        Me.ID = id
        Me.Name = name
        Me.State = state
    End Sub

    ''' <summary>
    ''' None has the underlying value 0, so it is the State of any item never given another value.
    ''' </summary>
    Enum States
        None
        Favorite
        Priorized
    End Enum
End Class
End Namespace
