' Holds a list of vehicle model entries, each with an ID, a name and a manufactured text; the
' constructor starts Items as an empty list rather than Nothing.
Namespace Entities.ACI
Public Class Models
  Public Sub New()
    Me.Items = New List(Of ModelItem)
  End Sub

  Public Property Items As List(Of ModelItem)

End Class

Public Class ModelItem

  Public Sub New(ByVal id As Long, ByVal name As String, ByVal manufactured As String)
    Me.ID = id
    Me.Name = name
    Me.Manufactured = manufactured
  End Sub

  Public Property ID As Long
  Public Property Name As String
  Public Property Manufactured As String

End Class
End Namespace
