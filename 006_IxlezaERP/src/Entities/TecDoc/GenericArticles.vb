' Holds generic article items in a list that the constructor creates empty, and exposes their IDs
' with duplicates removed.
Namespace Entities.TecDoc
Public Class GenericArticles
    Public Property Items() As List(Of GenericArticleItem)
    Public ReadOnly Property UniqueIDs As List(Of Long)
        Get
            ' Builds a new list on each read, keeping the first-seen order of IDs.
            Return Me.Items.Select(Function(x) x.ID).Distinct.ToList
        End Get
    End Property
    Public Sub New()
        Me.Items = New List(Of GenericArticleItem)
    End Sub
End Class
End Namespace
