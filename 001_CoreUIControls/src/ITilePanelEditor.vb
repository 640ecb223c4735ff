''' <summary>
''' A dialog for managing the containers of an ITilePanel. It lists each container with its size and
''' start square, and shows the selected container in a property grid. Its toolbar can add a
''' container, delete the selected one or delete all of them, and its buttons move the selected
''' container one square or change its rows and columns. Each list row keeps its container in Tag,
''' so the row selection sets PropertyGrid1.SelectedObject, and the buttons then act on that object.
''' After each change, SetButtons and SetButtonLayout decide again which controls are enabled, and
''' ItemAdded and ItemRemoved let outside code follow what was added or removed.
''' </summary>
Public Class ITilePanelEditor : Inherits IForm
#Region "Events"
    Public Event ItemAdded(ByVal sender As Object, ByVal item As Object)
    Public Event ItemRemoved(ByVal sender As Object, ByVal item As Object)
#End Region

#Region "Properties"
    Private _Owner As ITilePanel
    Public ReadOnly Property Owner As ITilePanel
        Get
            Return _Owner
        End Get
    End Property
#End Region

    ''' <summary>
    ''' LoadItems reads both lstTiles and Owner, so InitializeComponent and the _Owner assignment
    ''' must both run before it.
    ''' </summary>
    Public Sub New(ByRef Owner As ITilePanel)
        MyBase.New()
        InitializeComponent()
        _Owner = Owner
        LoadItems()
    End Sub

#Region "lstContainers"
    ''' <summary>
    ''' Rebuilds the whole list from Owner.Containers each time it is called. The container name is
    ''' used as both the item key and the item text, and Tag holds the container itself. For
    ''' example, a container with 2 rows, 3 columns and start tile 5 shows "2 x 3" and "Square: 5".
    ''' </summary>
    Private Sub LoadItems()
        lstTiles.Items.Clear()
        For Each itm As ITailPanelContainer In Owner.Containers
            Dim it As Infragistics.Win.UltraWinListView.UltraListViewItem = lstTiles.Items.Add(itm.Name.ToString, itm.Name.ToString)
            it.SubItems("Size").Value = itm.Rows & " x " & itm.Columns
            it.SubItems("StartIndex").Value = "Square: " & itm.StartTileIndex
            it.Tag = itm
        Next

        SetButtonLayout()
    End Sub

    ''' <summary>
    ''' Delete and DeleteAll are enabled only when the list has items and exactly one of them is
    ''' selected. An empty list, no selection or a multiple selection disables both.
    ''' </summary>
    Private Sub SetButtonLayout()
        If lstTiles.Items.Count = 0 Then
            IToolbar1.Tools("Delete").SharedProps.Enabled = False
            IToolbar1.Tools("DeleteAll").SharedProps.Enabled = False
        Else
            If lstTiles.SelectedItems.Count = 0 Then
                IToolbar1.Tools("Delete").SharedProps.Enabled = False
                IToolbar1.Tools("DeleteAll").SharedProps.Enabled = False
            ElseIf lstTiles.SelectedItems.Count = 1 Then
                IToolbar1.Tools("Delete").SharedProps.Enabled = True
                IToolbar1.Tools("DeleteAll").SharedProps.Enabled = True
            Else
                IToolbar1.Tools("Delete").SharedProps.Enabled = False
                IToolbar1.Tools("DeleteAll").SharedProps.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid shows a container only for a single selection. Otherwise it is cleared, which makes
    ''' SetButtons take its all-disabled branch.
    ''' </summary>
    Private Sub IListView1_ItemSelectionChanged(sender As Object, e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles lstTiles.ItemSelectionChanged
        If lstTiles.SelectedItems.Count = 1 Then
            PropertyGrid1.SelectedObject = lstTiles.SelectedItems(0).Tag
        Else
            PropertyGrid1.SelectedObject = Nothing
        End If
        SetButtons()
        SetButtonLayout()
    End Sub

    Private Sub IToolbar1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles IToolbar1.ToolClick
        Select Case e.Tool.Key
            Case "Add"
                Dim item As ITailPanelContainer = Nothing

                ' The value returned by AddContainer becomes the form caption, and the same item
                ' variable is what ItemAdded listeners receive. The list is then reloaded, and the
                ' owner is redrawn and its containers refreshed.
                Me.Text = Owner.AddContainer(1, 1, item)
                RaiseEvent ItemAdded(sender, item)
                LoadItems()
                Owner.Invalidate()
                Owner.RefreshContianers()
                SetButtonLayout()
            Case "Delete"
                ' The loop walks backward because removing a list item also drops it from
                ' SelectedItems. A forward index would then skip entries or run past the end.
                For i As Integer = lstTiles.SelectedItems.Count - 1 To 0 Step -1
                    Dim itm As Infragistics.Win.UltraWinListView.UltraListViewItem = lstTiles.SelectedItems(i)
                    Owner.Removecontainer(itm.Tag)
                    RaiseEvent ItemRemoved(sender, itm.Tag)
                    lstTiles.Items.Remove(itm)
                Next

                SetButtonLayout()
            Case "DeleteAll"
                ' ItemRemoved is raised for each container before ClearContainers runs, so
                ' listeners see every container while the owner still holds it.
                For Each itm As ITailPanelContainer In Owner.Containers
                    RaiseEvent ItemRemoved(sender, itm)
                Next
                Owner.ClearContainers()
                lstTiles.Items.Clear()

                SetButtonLayout()
        End Select
    End Sub
#End Region

#Region "Buttons"
    ''' <summary>
    ''' The start tile becomes the next tile in the same row. SetButtons enables this button only
    ''' when that neighbour exists and is available to the container, which keeps NextInRow from
    ''' being Nothing here. SetButtons also updates the list's "Square:" text afterwards.
    ''' </summary>
    Private Sub btnMoveRight_Click(sender As Object, e As EventArgs) Handles btnMoveRight.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            Parent.StartTileIndex = Parent.Owner.Tiles(Parent.StartTileIndex).NextInRow.Index

            SetButtons()
        End If
    End Sub

    ''' <summary>
    ''' The start tile becomes the previous tile in the same column. The button is enabled only when
    ''' that tile exists and IsAvailable accepts the container.
    ''' </summary>
    Private Sub btnMoveTop_Click(sender As Object, e As EventArgs) Handles btnMoveTop.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            Parent.StartTileIndex = Parent.Owner.Tiles(Parent.StartTileIndex).PreviousInColumn.Index

            SetButtons()
        End If
    End Sub

    ''' <summary>
    ''' The start tile becomes the previous tile in the same row. As with the other moves,
    ''' SetButtons then refreshes both the start-square label and the enabled buttons.
    ''' </summary>
    Private Sub btnMoveLeft_Click(sender As Object, e As EventArgs) Handles btnMoveLeft.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            Parent.StartTileIndex = Parent.Owner.Tiles(Parent.StartTileIndex).PreviousInRow.Index

            SetButtons()
        End If
    End Sub

    ''' <summary>
    ''' The start tile becomes the next tile in the same column, under the same availability check
    ''' in SetButtons.
    ''' </summary>
    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            Parent.StartTileIndex = Parent.Owner.Tiles(Parent.StartTileIndex).NextInColumn.Index

            SetButtons()
        End If
    End Sub

    Private Sub btnRemoveHorizontal_Click(sender As Object, e As EventArgs) Handles btnRemoveHorizontal.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            ' The "Size" subitem is written only by LoadItems, so the list keeps showing the old
            ' rows x columns text after this change.
            Parent.Columns -= 1

            SetButtons()
        End If
    End Sub

    Private Sub btnRemoveVertical_Click(sender As Object, e As EventArgs) Handles btnRemoveVertical.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            ' Rows is changed on the selected container. The list's Size column is not refreshed
            ' by SetButtons.
            Parent.Rows -= 1

            SetButtons()
        End If
    End Sub

    Private Sub btnAddHorizontal_Click(sender As Object, e As EventArgs) Handles btnAddHorizontal.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            Parent.Columns += 1

            SetButtons()
        End If
    End Sub

    Private Sub btnAddVertical_Click(sender As Object, e As EventArgs) Handles btnAddVertical.Click
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            Parent.Rows += 1

            SetButtons()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' All eight buttons are first disabled, and then each move button is enabled only if the start
    ''' tile has a neighbour in that direction and IsAvailable(Parent) returns True. For example, a
    ''' container starting on tile 5 whose NextInRow is an available tile 6 gets only btnMoveRight
    ''' enabled if no other neighbour passes the check. The add and remove buttons are left disabled
    ''' in both branches.
    ''' </summary>
    Private Sub SetButtons()
        If PropertyGrid1.SelectedObject IsNot Nothing Then
            btnAddHorizontal.Enabled = False
            btnAddVertical.Enabled = False
            btnRemoveHorizontal.Enabled = False
            btnRemoveVertical.Enabled = False

            btnMoveDown.Enabled = False
            btnMoveLeft.Enabled = False
            btnMoveRight.Enabled = False
            btnMoveTop.Enabled = False

            Dim Parent As ITailPanelContainer = DirectCast(PropertyGrid1.SelectedObject, ITailPanelContainer)

            For Each it As Infragistics.Win.UltraWinListView.UltraListViewItem In lstTiles.Items
                ' The row is matched by reference to the selected container, not by name, and its
                ' start-square text is rewritten after a move.
                If it.Tag Is Parent Then it.SubItems("StartIndex").Value = "Square: " & Parent.StartTileIndex
            Next

            If Parent.Owner.Tiles(Parent.StartTileIndex).NextInRow IsNot Nothing Then
                If Parent.Owner.Tiles(Parent.StartTileIndex).NextInRow.IsAvailable(Parent) Then
                    btnMoveRight.Enabled = True
                End If
            End If
            If Parent.Owner.Tiles(Parent.StartTileIndex).PreviousInRow IsNot Nothing Then
                If Parent.Owner.Tiles(Parent.StartTileIndex).PreviousInRow.IsAvailable(Parent) Then
                    btnMoveLeft.Enabled = True
                End If
            End If
            If Parent.Owner.Tiles(Parent.StartTileIndex).NextInColumn IsNot Nothing Then
                If Parent.Owner.Tiles(Parent.StartTileIndex).NextInColumn.IsAvailable(Parent) Then
                    btnMoveDown.Enabled = True
                End If
            End If
            If Parent.Owner.Tiles(Parent.StartTileIndex).PreviousInColumn IsNot Nothing Then
                If Parent.Owner.Tiles(Parent.StartTileIndex).PreviousInColumn.IsAvailable(Parent) Then
                    btnMoveTop.Enabled = True
                End If
            End If
        Else
            btnAddHorizontal.Enabled = False
            btnAddVertical.Enabled = False
            btnRemoveHorizontal.Enabled = False
            btnRemoveVertical.Enabled = False

            btnMoveDown.Enabled = False
            btnMoveLeft.Enabled = False
            btnMoveRight.Enabled = False
            btnMoveTop.Enabled = False
        End If
    End Sub
End Class
