' Serializable pairing of an OE number string with its manufacturer. The parameterless constructor
' leaves both Nothing.
Namespace Entities

<Serializable()>
Public Class ProductOENumber

#Region "Properties"

    Public Property OENumber As String
    Public Property Manufacturer As String
#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(oeNumber As String, manufacturer As String)
        Me.OENumber = oeNumber
        Me.Manufacturer = manufacturer
    End Sub


#End Region
End Class
End Namespace
