' Holds one customer's ID, parent ID, name, login name, password and blocked flag, all set by the
' single constructor, plus an Address.
Namespace Entities

    Public Class CustomerItem

        Public Property ID As Integer
        Public Property ParentID As Integer
        Public Property Name As String
        Public Property UserName As String
        Public Property Password As String
        Public Property IsBlocked As Boolean

        ''' <summary>
        ''' The constructor does not set Address, so it is Nothing until something assigns it.
        ''' </summary>
        Public Property Address As Address

        Public Sub New(id As Integer, parentID As Integer, name As String, userName As String, password As String, isBlocked As Boolean)
            Me.ID = id
            Me.ParentID = parentID
            Me.Name = name
            Me.UserName = userName
            Me.Password = password
            Me.IsBlocked = isBlocked
        End Sub

    End Class

End Namespace
