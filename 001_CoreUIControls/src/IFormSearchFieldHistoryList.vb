Imports Ixleza.ElvaLia

Public Class IFormSearchFieldHistoryList
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
    ''' <summary>
    ''' Raised on double-click. Each item's Tag must hold the PopUpHistoryItem that is passed on.
    ''' </summary>
    Public Event ItemSelect(Item As IFormSearchField.PopUpHistoryItem)
    Private Sub IListView1_ItemDoubleClick(sender As Object, e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles IListView1.ItemDoubleClick
        RaiseEvent ItemSelect(e.Item.Tag)
    End Sub
End Class
