' Holds a blog category's id, name, URL and article list, plus a view-mode enum; Count is stored
' separately and is not computed from Articles.
Namespace Entities
    Public Class BlogCategory
        Public Property Articles As List(Of Article)
        Public Property Id As Integer
        Public Property Name As String
        Public Property Count As Integer
        Public Property Url As String

        Public Enum ViewModes
            _NA = -1
            CatalogList = 0
            Catalog = 1
            Tiles = 2
            List = 3
        End Enum

        ''' <summary>
        ''' Articles stays Nothing here and in the three-argument constructor, so a list must be
        ''' assigned before adding articles.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(id As Integer, name As String, url As String)
            Me.Id = id
            Me.Name = name
            Me.Url = url
        End Sub

    End Class
End Namespace
