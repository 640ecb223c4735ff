''' <summary>
''' Lets the user add and delete the items of an ITimeline and edit one item at a time in a property
''' grid. The constructor stores the timeline and fills the list view from Owner.Items, tagging each
''' row with its item so that selection and toolbar handlers can reach the underlying object.
''' Toolbar actions change Owner.Items first, raise ItemAdded or ItemRemoved, then update the list
''' view and reset which delete buttons are enabled.
''' </summary>
Public Class ITimeLineUIEditor
    ''' <summary>
    ''' The ITimeline to be edited
    ''' </summary>
    ''' <remarks></remarks>
    Private _Owner As Core.UI.Controls.ITimeline = Nothing
    Public ReadOnly Property Owner() As Core.UI.Controls.ITimeline
        Get
            Return _Owner
        End Get
    End Property

    Public Sub New(ByRef Owner As Core.UI.Controls.ITimeline)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _Owner = Owner
        ' Owner must be set before this call, because LoadItems reads Owner.Items.
        LoadItems()
    End Sub

    Public Event ItemAdded(ByVal sender As Object, ByVal item As Object)
    Public Event ItemRemoved(ByVal sender As Object, ByVal item As Object)

    Private Sub LoadItems()
        ' First clear the listview
        lstItems.Items.Clear()
        For Each timelineItem As Core.UI.Controls.ITimelineItem In Owner.Items
            ' The item key serves as both the row key and its text, and the label goes into the
            ' Size column; Tag keeps the item itself so the grid and delete actions work on the
            ' timeline's object.
            Dim lvItem As Infragistics.Win.UltraWinListView.UltraListViewItem = lstItems.Items.Add(timelineItem.Key, timelineItem.Key)
            lvItem.SubItems("Size").Value = timelineItem.Label
            lvItem.Tag = timelineItem
        Next
        SetButtonLayout()
    End Sub
    ''' <summary>
    ''' Both delete buttons are enabled only when exactly one row is selected; an empty list, no
    ''' selection or a multiple selection disables them. Enabled is set with 0 and -1, the numeric
    ''' values of False and True.
    ''' </summary>
    Private Sub SetButtonLayout()
        ' Set correct button layout
        If lstItems.Items.Count = 0 Then
            Me.IToolbar1.Tools("Delete").SharedProps.Enabled = 0
            Me.IToolbar1.Tools("DeleteAll").SharedProps.Enabled = 0
        Else
            If lstItems.SelectedItems.Count = 0 Then
                Me.IToolbar1.Tools("Delete").SharedProps.Enabled = 0
                Me.IToolbar1.Tools("DeleteAll").SharedProps.Enabled = 0
            ElseIf lstItems.SelectedItems.Count = 1 Then
                Me.IToolbar1.Tools("Delete").SharedProps.Enabled = -1
                Me.IToolbar1.Tools("DeleteAll").SharedProps.Enabled = -1
            Else ' more than 1, no delete option available
                Me.IToolbar1.Tools("Delete").SharedProps.Enabled = 0
                Me.IToolbar1.Tools("DeleteAll").SharedProps.Enabled = 0
            End If
        End If
    End Sub
    Private Sub IListView1_ItemSelectionChanged(sender As Object, e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles lstItems.ItemSelectionChanged
        If lstItems.SelectedItems.Count = 1 Then
            ' The grid edits the tagged item directly, so changes land in the timeline at once;
            ' with zero or several rows selected the grid is emptied.
            PropertyGrid1.SelectedObject = lstItems.SelectedItems(0).Tag
        Else
            PropertyGrid1.SelectedObject = Nothing
        End If
        SetButtons()
        SetButtonLayout()
    End Sub
    Private Sub IToolbar1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles IToolbar1.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Add"
                    ' Create a new item
                    Dim newIndex As Integer = Owner.Items.Count + 1
                    While KeyExists("NewItem_" & newIndex)
                        newIndex += 1
                    End While
                    Dim newITem As New Core.UI.Controls.ITimelineItem("NewItem_" & newIndex, "New item label", "", "", False)
                    Owner.Items.Add(newITem)
                    RaiseEvent ItemAdded(sender, newITem)
                    ' The list is rebuilt from Owner.Items, so the new row appears without being
                    ' added by hand.
                    loaditems()
                    setbuttonlayout()
                Case "Delete"
                    ' delete selected
                    For i As Integer = lstItems.SelectedItems.Count - 1 To 0 Step -1
                        Dim LItem As Infragistics.Win.UltraWinListView.UltraListViewItem = lstItems.SelectedItems(i)
                        Owner.Items.Remove(CType(LItem.Tag, Core.UI.Controls.ITimelineItem))
                        RaiseEvent ItemRemoved(sender, LItem.Tag)
                        lstItems.Items.Remove(LItem)
                    Next
                    SetButtonLayout()
                Case "DeleteAll"
                    ' delete all
                    For Each LItem As Core.UI.Controls.ITimelineItem In Owner.Items
                        RaiseEvent ItemRemoved(sender, LItem)
                    Next
                    Owner.Items.Clear()
                    lstItems.Items.Clear()
                    SetButtonLayout()
            End Select
        Catch ex As Exception
            ' Any failure in a toolbar action is shown in a message box instead of propagating.
            MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub SetButtons()

    End Sub

    ''' <summary>
    ''' Linear scan over Owner.Items; an empty collection returns False.
    ''' </summary>
    Private Function KeyExists(ByVal key As String) As Boolean
        For Each timelineItem As Core.UI.Controls.ITimelineItem In Owner.Items
            If timelineItem.Key = key Then Return True
        Next
        Return False
    End Function

    Private Sub ITimeLineUIEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = DialogResult.OK Then

        End If
    End Sub
    Private Sub PropertyGrid1_Click(sender As Object, e As EventArgs) Handles PropertyGrid1.Click
    End Sub

    Private Sub PropertyGrid1_SelectedGridItemChanged(sender As Object, e As SelectedGridItemChangedEventArgs) Handles PropertyGrid1.SelectedGridItemChanged
        ' Walks every list view row through its enumerator, reading each entry as an
        ' UltraListViewItem.
        Dim LVenum As System.Collections.IEnumerator = lstItems.Items.GetEnumerator
        While LVEnum.MoveNext
            Dim LItem As Infragistics.Win.UltraWinListView.UltraListViewItem = LVEnum.Current

        End While
    End Sub

End Class
