''' <summary>
''' History popup of the search toolbox: a list of earlier searches (text and a "Datum" column with
''' their age); each item's Tag holds its IFormMainBarSearchHistoryItem. A double click or Enter on
''' an item raises ItemSelect with it.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class IFormMainBarToolboxHistory
  Inherits UserControl

  Public Event ItemSelect(Item As IFormMainBarSearchHistoryItem)

  Friend WithEvents IListView1 As New IListView

  Public Sub New()
    MyBase.New()
    Me.Size = New Size(395, 314)
    With IListView1
      .AutoTranslate = False
      .BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
      .Dock = DockStyle.Fill
      .ItemSettings.DefaultImage = My.Resources.ico_hist
      .ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single
      .ShowGroups = False
      .View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
      .ViewSettingsDetails.AutoFitColumns = Infragistics.Win.UltraWinListView.AutoFitColumns.ResizeAllColumns
      .ViewSettingsDetails.FullRowSelect = True
      .SubItemColumns.Add("Datum")
    End With
    Me.Controls.Add(IListView1)
  End Sub

  Private Sub IListView1_ItemDoubleClick(sender As Object, e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles IListView1.ItemDoubleClick
    If TypeOf e.Item.Tag Is IFormMainBarSearchHistoryItem Then RaiseEvent ItemSelect(e.Item.Tag)
  End Sub

  Private Sub IListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles IListView1.KeyDown
    If e.KeyCode = Keys.Enter AndAlso IListView1.SelectedItems.Count = 1 AndAlso TypeOf IListView1.SelectedItems(0).Tag Is IFormMainBarSearchHistoryItem Then
      RaiseEvent ItemSelect(IListView1.SelectedItems(0).Tag)
      e.Handled = True
    End If
  End Sub
End Class
