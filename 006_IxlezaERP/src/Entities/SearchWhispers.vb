' Holds a list of suggestions plus a total count stored separately.
Namespace Entities
Public Class SearchWhispers
    Public Property Items As New List(Of SearchWhisperItem)
    ''' <summary>
    ''' Not computed from Items, so it can differ from Items.Count.
    ''' </summary>
    Public Property TotalItemsCount As Integer

End Class
End Namespace
