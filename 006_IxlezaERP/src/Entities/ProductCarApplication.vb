' Serializable pair of model and manufacturer strings. The parameterless constructor leaves both
' Nothing until they are set through the properties.
Namespace Entities
<Serializable()>
Public Class ProductCarApplication


#Region "Properties"
    Public Property Model As String
    Public Property Manufacturer As String

#End Region

#Region "Constructors"
    Public Sub New()

    End Sub

    Public Sub New(model As String, manufacturer As String)
        Me.Model = model
        Me.Manufacturer = manufacturer
    End Sub

#End Region
End Class
End Namespace
