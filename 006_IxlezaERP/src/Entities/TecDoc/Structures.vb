' Construction-group navigation data: a container pairs a list of tree nodes with a separate list
' of shortcut entries. Nodes flag whether they have children, while shortcuts carry only an ID and
' a name.
Namespace Entities.TecDoc
Public Class ConstructionGroups
    Public Property Items() As List(Of ConstructionGroupItem)
    Public Property Shortcuts() As List(Of ConstructionGroupShortcut)
    ''' <summary>
    ''' Both lists start empty, so callers can add entries at once without first checking for
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Me.Items = New List(Of ConstructionGroupItem)
        Me.Shortcuts = New List(Of ConstructionGroupShortcut)
    End Sub
End Class

Public Class ConstructionGroupItem
    Public Property ID As Long
    Public Property Name As String
    Public Property HasChildren As Boolean
    Public Sub New(ByVal id As Long, ByVal name As String, ByVal hasChildren As Boolean)
        Me.ID = id
        Me.Name = name
        Me.HasChildren = hasChildren
    End Sub
End Class

Public Class ConstructionGroupShortcut
    Public Property ID As Long
    Public Property Name As String

    Public Sub New(ByVal id As Long, ByVal name As String)
        Me.ID = id
        Me.Name = name
    End Sub
End Class
End Namespace
