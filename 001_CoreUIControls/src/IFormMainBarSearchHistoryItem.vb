''' <summary>
''' Read-only record of one past search, holding an ID, the searched text and its date, all set once
''' by the constructor.
''' </summary>
Public Class IFormMainBarSearchHistoryItem
    Public ReadOnly Property ID() As Integer = -1
    Public ReadOnly Property SearchText() As String = ""
    Public ReadOnly Property DateOfSearch() As Date

    Public Sub New(ID As Integer, SearchText As String, DateOfSearch As Date)
        Me.ID = ID
        Me.SearchText = SearchText
        Me.DateOfSearch = DateOfSearch
    End Sub
End Class
