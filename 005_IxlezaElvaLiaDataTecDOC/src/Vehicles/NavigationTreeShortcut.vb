' A named shortcut into a navigation tree whose nodes load lazily. The first read of Nodes builds
' a NavigationTree reader from the owner's options and points the reader at this shortcut. It
' processes the reader and keeps only the owner's own node instances for the IDs the reader
' returns.
Imports System.Drawing.Imaging
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports Ixleza.ElvaLia.Data.TecDOC.Articles
Imports Ixleza.ElvaLia.Data.TecDOC.Trees

Namespace Vehicles
Public Class NavigationTreeShortcut
    Private iTecDocIDs As New List(Of Integer)
    Public ReadOnly Property ID As Integer = -1
    Public ReadOnly Property Name As String = ""
    Public Readonly Property Description As String = ""
    Public ReadOnly Property Owner As NavigationTreeBase = Nothing
    Public ReadOnly Property Image As Object = Nothing
    Public Property AutoLoadNodes As Boolean = True
    Private iNodes As New List(Of NavigationTreeNode)
    Public ReadOnly Property Nodes As List(Of NavigationTreeNode)
        Get
            ' An empty list triggers another load, so a lookup that matches nothing repeats on
            ' every read while AutoLoadNodes stays True.
            If iNodes.Count = 0 And AutoLoadNodes Then
                LoadNodes()
            End If
            Return iNodes
        End Get
    End Property
    Private Sub LoadNodes()
        Using iTreeReader As New NavigationTree(Owner.Options)
            iTreeReader.Options.Shortcut = Me
            iTreeReader.Process()
            For Each iItem In iTreeReader.Values
                ' IDs that the owner does not contain are dropped silently.
                If Owner.ContainsKey(iItem.ID) Then iNodes.Add(Owner(iItem.ID))
            Next
        End Using
    End Sub
    Public Sub New(Owner As NavigationTreeBase, ID As Integer, Name As String, Description As String, Image As Object)
        Me.Owner = Owner
        Me.ID = ID
        Me.Name = Name
        Me.Description = Description
        Me.Image = Image
    End Sub
End Class
End Namespace
