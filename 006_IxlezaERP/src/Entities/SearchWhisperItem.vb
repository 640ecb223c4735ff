' One search suggestion entry holding an ID, code, manufacturer and name, all copied unchanged
' from the constructor.
Namespace Entities
Public Class SearchWhisperItem

    Public Property ID As Integer
    Public Property Code As String
    Public Property Manufacturer As String
    Public Property Name As String

    Public Sub New(id As Integer, code As String, manufacturer As String, name As String)
        Me.ID = id
        Me.Code = code
        Me.Manufacturer = manufacturer
        Me.Name = name
    End Sub

End Class
End Namespace
