' Stands in for Infragistics WinForms (Infragistics.Win.UltraWinListView): a list view that keeps its
' items, sub-items, columns and groups and shows the visible ones in a standard ListView, keeping
' selection there and raising the item events.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinListView
    Public Enum UltraListViewStyle
        List = 0 : Details = 1 : Tiles = 2 : Icons = 3 : Thumbnails = 4
    End Enum
    Public Enum SelectionType
        [Default] = 0 : None = 1 : [Single] = 2 : Extended = 3
    End Enum
    Public Enum Sorting
        None = 0 : Ascending = 1 : Descending = 2
    End Enum
    Public Enum AutoFitColumns
        None = 0 : ResizeAllColumns = 1
    End Enum
    Public Enum CheckBoxStyle
        None = 0 : CheckBox = 1
    End Enum
    Public Enum UltraListViewAction
        SelectFirstItem = 0
        SelectPreviousItem = 12
        SelectNextItem = 13
    End Enum

    Public Class UltraListViewSubItem
        Friend Owner As UltraListViewItem
        Public Sub New()
        End Sub
        Public Property Key As String
        Private iValue As Object
        Public Property Value As Object
            Get
                Return iValue
            End Get
            Set(value As Object)
                iValue = value
                Owner?.Changed()
            End Set
        End Property
        Public ReadOnly Property Text As String
            Get
                Return If(iValue Is Nothing, "", iValue.ToString)
            End Get
        End Property
        Public ReadOnly Property Appearance As New Appearance
        Friend Sub New(owner As UltraListViewItem, key As String)
            Me.Owner = owner : Me.Key = key
            AddHandler Appearance.Changed, Sub(s, e) Owner?.Changed()
        End Sub
    End Class
    ''' <summary>The sub-items of an item, one per column key, made when first asked for.</summary>
    Public Class UltraListViewSubItemsCollection
        Implements IEnumerable(Of UltraListViewSubItem)
        Private ReadOnly owner As UltraListViewItem
        Private ReadOnly map As New Dictionary(Of String, UltraListViewSubItem)(StringComparer.OrdinalIgnoreCase)
        Friend Sub New(owner As UltraListViewItem)
            Me.owner = owner
        End Sub
        Default Public ReadOnly Property Item(key As String) As UltraListViewSubItem
            Get
                Dim s As UltraListViewSubItem = Nothing
                If Not map.TryGetValue(key, s) Then
                    s = New UltraListViewSubItem(owner, key)
                    map(key) = s
                End If
                Return s
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of UltraListViewSubItem) Implements IEnumerable(Of UltraListViewSubItem).GetEnumerator
            Return map.Values.ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraListViewItem
        Friend Owner As UltraListView
        Public Sub New(key As String)
            Me.Key = key
            SubItems = New UltraListViewSubItemsCollection(Me)
            AddHandler Appearance.Changed, Sub(s, e) Changed()
        End Sub
        ''' <summary>
        ''' The subItems array is ignored in this stub, so any sub-items passed here are lost,
        ''' unlike Infragistics, where the array supplies the new item's sub-items.
        ''' </summary>
        Public Sub New(value As Object, subItems() As UltraListViewSubItem, appearance As Appearance)
            Me.New(CStr(Nothing))
            Me.Value = value
            If appearance IsNot Nothing Then Me.Appearance = appearance
        End Sub
        Public Property Key As String
        Public Property Tag As Object
        Public ReadOnly Property SubItems As UltraListViewSubItemsCollection
        Private WithEvents iAppearance As New Appearance
        Public Property Appearance As Appearance
            Get
                Return iAppearance
            End Get
            Set(value As Appearance)
                iAppearance = If(value, New Appearance) : Changed()
            End Set
        End Property
        Private Sub iAppearance_Changed(sender As Object, e As EventArgs) Handles iAppearance.Changed
            Changed()
        End Sub
        Private iValue As Object, iVisible As Boolean = True, iGroup As UltraListViewGroup, iChecked As Boolean
        Public Property Value As Object
            Get
                Return iValue
            End Get
            Set(value As Object)
                iValue = value : Changed()
            End Set
        End Property
        Public ReadOnly Property Text As String
            Get
                Return If(iValue Is Nothing, "", iValue.ToString)
            End Get
        End Property
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value : Changed()
            End Set
        End Property
        Public Property Group As UltraListViewGroup
            Get
                Return iGroup
            End Get
            Set(value As UltraListViewGroup)
                iGroup = value : Changed()
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return If(iChecked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                iChecked = value = CheckState.Checked : Changed()
            End Set
        End Property
        Friend Sub Changed()
            Owner?.Sync()
        End Sub
        ''' <summary>Makes this the active item of its list.</summary>
        Public Sub Activate()
            If Owner IsNot Nothing Then Owner.ActiveItem = Me
        End Sub
    End Class

    Public Class UltraListViewGroup
        Friend Owner As UltraListView
        Public Sub New(key As String)
            Me.Key = key : Text = key
        End Sub
        Public Property Key As String
        Public Property Text As String
        Private iVisible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value
                Owner?.Sync()
            End Set
        End Property
        ''' <summary>The items of the list that belong to this group.</summary>
        Public ReadOnly Property Items As IEnumerable(Of UltraListViewItem)
            Get
                If Owner Is Nothing Then Return New UltraListViewItem() {}
                Return Owner.Items.Where(Function(i) i.Group Is Me).ToList
            End Get
        End Property
    End Class

    Public Class UltraListViewColumnBase
        Friend Owner As UltraListView
        Private iKey As String = "", iText As String = "", iWidth As Integer = 120
        Public Property Key As String
            Get
                Return iKey
            End Get
            Set(value As String)
                iKey = If(value, "")
            End Set
        End Property
        Public Property Text As String
            Get
                Return iText
            End Get
            Set(value As String)
                iText = value
                Owner?.Sync()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return iWidth
            End Get
            Set(value As Integer)
                iWidth = value
                Owner?.Sync()
            End Set
        End Property
    End Class
    Public Class UltraListViewMainColumn
        Inherits UltraListViewColumnBase
        Public Property Sorting As Sorting
    End Class
    Public Class UltraListViewSubItemColumn
        Inherits UltraListViewColumnBase
        Public Sub New()
        End Sub
        Public Sub New(key As String)
            Me.Key = key
        End Sub
        Public Property Visible As Boolean = True
        Public Property VisibleInTilesView As DefaultableBoolean
    End Class
    Public Class UltraListViewColumnHeaderUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, column As UltraListViewColumnBase)
            MyBase.New(parent, rect, column)
            Me.Column = column
        End Sub
        Public ReadOnly Property Column As UltraListViewColumnBase
    End Class

    Public Class UltraListViewItemsCollection
        Implements IEnumerable(Of UltraListViewItem)
        Private ReadOnly owner As UltraListView
        Friend ReadOnly List As New List(Of UltraListViewItem)
        Friend Sub New(owner As UltraListView)
            Me.owner = owner
        End Sub
        Public Function Add(item As UltraListViewItem) As UltraListViewItem
            item.Owner = owner
            List.Add(item)
            owner.Sync()
            Return item
        End Function
        Public Function Add(key As String, value As Object) As UltraListViewItem
            Return Add(New UltraListViewItem(key) With {.Value = value})
        End Function
        Public Function Add(key As String) As UltraListViewItem
            Return Add(New UltraListViewItem(key))
        End Function
        Public Sub AddRange(items() As UltraListViewItem)
            owner.BeginUpdate()
            For Each i In items
                Add(i)
            Next
            owner.EndUpdate()
        End Sub
        Public Sub Insert(index As Integer, item As UltraListViewItem)
            item.Owner = owner
            List.Insert(index, item)
            owner.Sync()
        End Sub
        Public Sub Remove(item As UltraListViewItem)
            If owner.SelectedItems.Contains(item) Then owner.SelectedItems.Remove(item)
            If List.Remove(item) Then item.Owner = Nothing
            owner.Sync()
        End Sub
        Public Sub Clear()
            owner.SelectedItems.List.Clear()
            List.Clear()
            owner.Sync()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraListViewItem
            Get
                Return List(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As UltraListViewItem
            Get
                Dim i = List.FirstOrDefault(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
                If i Is Nothing Then Throw New KeyNotFoundException("No item has the key '" & key & "'.")
                Return i
            End Get
        End Property
        ''' <summary>Puts the items in the order the main column's Sorting asks for.</summary>
        Public Sub RefreshSort(immediate As Boolean)
            ' The immediate argument is ignored and the items are always re-sorted at once, by
            ' their text. Infragistics uses the argument to choose between sorting now and sorting
            ' later.
            Dim s = owner.MainColumn.Sorting
            If s = Sorting.None Then Return
            Dim sorted = List.OrderBy(Function(i) i.Text, StringComparer.CurrentCultureIgnoreCase).ToList
            If s = Sorting.Descending Then sorted.Reverse()
            List.Clear()
            List.AddRange(sorted)
            owner.Sync()
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of UltraListViewItem) Implements IEnumerable(Of UltraListViewItem).GetEnumerator
            Return List.ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
    Public Class UltraListViewGroupsCollection
        Implements IEnumerable(Of UltraListViewGroup)
        Private ReadOnly owner As UltraListView
        Private ReadOnly list As New List(Of UltraListViewGroup)
        Friend Sub New(owner As UltraListView)
            Me.owner = owner
        End Sub
        Public Function Add(key As String) As UltraListViewGroup
            Dim g As New UltraListViewGroup(key) With {.Owner = owner}
            list.Add(g)
            owner.Sync()
            Return g
        End Function
        Public Function Exists(key As String) As Boolean
            Return list.Any(Function(g) String.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Sub Clear()
            For Each i In owner.Items
                i.Group = Nothing
            Next
            list.Clear()
            owner.Sync()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As UltraListViewGroup
            Get
                Dim g = list.FirstOrDefault(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
                If g Is Nothing Then Throw New KeyNotFoundException("No group has the key '" & key & "'.")
                Return g
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of UltraListViewGroup) Implements IEnumerable(Of UltraListViewGroup).GetEnumerator
            Return list.ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
    Public Class UltraListViewSubItemColumnsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraListViewSubItemColumn)
        Private ReadOnly owner As UltraListView
        Friend Sub New(owner As UltraListView)
            Me.owner = owner
        End Sub
        Public Sub AddRange(columns() As UltraListViewSubItemColumn)
            For Each c In columns
                Add(c)
            Next
        End Sub
        Public Overloads Function Add(key As String) As UltraListViewSubItemColumn
            Dim c As New UltraListViewSubItemColumn(key)
            Add(c)
            Return c
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As UltraListViewSubItemColumn)
            item.Owner = owner
            MyBase.InsertItem(index, item)
            owner.Sync()
        End Sub
        Default Public Overloads ReadOnly Property Item(key As String) As UltraListViewSubItemColumn
            Get
                Return Me.First(Function(c) String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class
    ''' <summary>The selected items; changing them selects the items in the list and raises ItemSelectionChanged.</summary>
    Public Class UltraListViewSelectedItemsCollection
        Implements IEnumerable(Of UltraListViewItem)
        Private ReadOnly owner As UltraListView
        Friend ReadOnly List As New List(Of UltraListViewItem)
        Friend Sub New(owner As UltraListView)
            Me.owner = owner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraListViewItem
            Get
                Return List(index)
            End Get
        End Property
        Public Sub Add(item As UltraListViewItem)
            Add(item, owner.ItemSettings.SelectionType = SelectionType.Single)
        End Sub
        Public Sub Add(item As UltraListViewItem, clearExistingSelection As Boolean)
            If clearExistingSelection Then List.Clear()
            If item IsNot Nothing AndAlso Not List.Contains(item) Then List.Add(item)
            owner.SelectionChanged(True)
        End Sub
        Public Sub Remove(item As UltraListViewItem)
            If List.Remove(item) Then owner.SelectionChanged(True)
        End Sub
        Public Sub Clear()
            If List.Count = 0 Then Return
            List.Clear()
            owner.SelectionChanged(True)
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of UltraListViewItem) Implements IEnumerable(Of UltraListViewItem).GetEnumerator
            Return List.ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraListViewDetailsSettings
        Public Property FullRowSelect As Boolean = True
        Public Property AutoFitColumns As AutoFitColumns
        Public Property ColumnHeaderBorderStyle As UIElementBorderStyle
        Public Property ColumnHeaderAppearance As New Appearance
        Public Property ColumnHeaderStyle As HeaderStyle
        Public Property AllowColumnSorting As Boolean
        Public Property AllowColumnSizing As Boolean = True
        ''' <summary>
        ''' This is only stored. In this stub columns can never be dragged to a new place, unlike
        ''' Infragistics, which lets the user move columns when this is True.
        ''' </summary>
        Public Property AllowColumnMoving As Boolean
        Public Property ImageSize As Size = New Size(16, 16)
        ''' <summary>
        ''' This is only stored. Sync never turns on the ListView's check boxes, so no check box is
        ''' shown for any CheckBoxStyle, unlike Infragistics, which draws one per item with
        ''' CheckBox.
        ''' </summary>
        Public Property CheckBoxStyle As CheckBoxStyle
    End Class
    Public Class UltraListViewTilesSettings
        Public Property Spacing As Size
    End Class
    Public Class UltraListViewItemSettings
        Public Property SelectionType As SelectionType = SelectionType.Extended
        ''' <summary>
        ''' This is only stored. Sync always turns hot tracking off, so items are never highlighted
        ''' under the mouse here, unlike Infragistics with HotTracking on.
        ''' </summary>
        Public Property HotTracking As Boolean
        Public Property HideSelection As Boolean = True
        Public Property SelectedAppearance As New Appearance
        Public Property Appearance As New Appearance
        Public Property DefaultImage As Image
        Public ReadOnly Property AppearancesSmall As New UltraWinToolbars.AppearancesHolder
    End Class
    Public Class UltraListViewScrollBarLook
        Public ReadOnly Property Appearance As New Appearance
        Public ReadOnly Property ButtonAppearance As New Appearance
        Public ReadOnly Property ThumbAppearance As New Appearance
    End Class

    Public Class ItemSelectionChangedEventArgs
        Inherits EventArgs
        Public Sub New(selectedItems As UltraListViewSelectedItemsCollection)
            Me.SelectedItems = selectedItems
        End Sub
        Public ReadOnly Property SelectedItems As UltraListViewSelectedItemsCollection
    End Class
    Public Class ItemDoubleClickEventArgs
        Inherits EventArgs
        Public Sub New(item As UltraListViewItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As UltraListViewItem
    End Class

    ''' <summary>
    ''' A list view: its items, columns and groups live here and the visible ones are shown in a
    ''' standard ListView, rebuilt after each change (once, at EndUpdate, inside BeginUpdate).
    ''' </summary>
    Public Class UltraListView
        Inherits UltraControlBase
        Friend ReadOnly Inner As New ListView With {.Dock = DockStyle.Fill, .HideSelection = False, .BorderStyle = System.Windows.Forms.BorderStyle.None}
        Private ReadOnly images As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        Private updating As Integer, syncing As Boolean
        Public Event ItemSelectionChanged As EventHandler(Of ItemSelectionChangedEventArgs)
        Public Event ItemDoubleClick As EventHandler(Of ItemDoubleClickEventArgs)
        Public Sub New()
            Items = New UltraListViewItemsCollection(Me)
            Groups = New UltraListViewGroupsCollection(Me)
            SubItemColumns = New UltraListViewSubItemColumnsCollection(Me)
            SelectedItems = New UltraListViewSelectedItemsCollection(Me)
            MainColumn.Owner = Me
            Inner.SmallImageList = images
            Inner.LargeImageList = images
            Inner.OwnerDraw = True
            Controls.Add(Inner)
            AddHandler Inner.DrawColumnHeader, Sub(s, e) e.DrawDefault = True
            AddHandler Inner.DrawItem, Sub(s, e) e.DrawDefault = Inner.View <> View.Details
            AddHandler Inner.DrawSubItem, AddressOf DrawSubItem
            AddHandler Inner.SelectedIndexChanged, Sub(s, e)
                                                       If syncing Then Return
                                                       Dim now = Inner.SelectedItems.Cast(Of ListViewItem).Select(Function(l) DirectCast(l.Tag, UltraListViewItem)).ToList
                                                       If now.SequenceEqual(SelectedItems.List) Then Return
                                                       SelectedItems.List.Clear()
                                                       SelectedItems.List.AddRange(now)
                                                       SelectionChanged(False)
                                                   End Sub
            AddHandler Inner.MouseDoubleClick, Sub(s, e)
                                                   Dim i = ItemFromPoint(e.Location)
                                                   If i IsNot Nothing Then RaiseEvent ItemDoubleClick(Me, New ItemDoubleClickEventArgs(i))
                                               End Sub
            AddHandler Inner.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler Inner.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler Inner.MouseClick, Sub(s, e) OnMouseClick(e)
            AddHandler Inner.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler Inner.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler Inner.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler Inner.ColumnClick, AddressOf OnColumnClick
            AddHandler ItemSettings.SelectedAppearance.Changed, Sub(s, e) Inner.Invalidate()
            Sync()
        End Sub

        Public ReadOnly Property Items As UltraListViewItemsCollection
        Public ReadOnly Property Groups As UltraListViewGroupsCollection
        Public ReadOnly Property SubItemColumns As UltraListViewSubItemColumnsCollection
        Public ReadOnly Property SelectedItems As UltraListViewSelectedItemsCollection
        Public ReadOnly Property CheckedItems As List(Of UltraListViewItem)
            Get
                Return Items.List.Where(Function(i) i.CheckState = CheckState.Checked).ToList
            End Get
        End Property
        Public ReadOnly Property MainColumn As New UltraListViewMainColumn
        Public ReadOnly Property ViewSettingsDetails As New UltraListViewDetailsSettings
        Public ReadOnly Property ViewSettingsTiles As New UltraListViewTilesSettings
        Public ReadOnly Property ItemSettings As New UltraListViewItemSettings
        Public ReadOnly Property ScrollBarLook As New UltraListViewScrollBarLook
        Public Property GroupAppearance As New Appearance
        Public Property AutoKeyboardSearch As Boolean = True
        Public Property GesturesEnabled As DefaultableBoolean
        Public Property ShowGroups As Boolean = True
        Public Sub ResetActiveItem()
            ActiveItem = Nothing
        End Sub
        Private iView As UltraListViewStyle = UltraListViewStyle.Icons, iGroupHeaders As DefaultableBoolean
        Public Property View As UltraListViewStyle
            Get
                Return iView
            End Get
            Set(value As UltraListViewStyle)
                iView = value : Sync()
            End Set
        End Property
        Public Property GroupHeadersVisible As DefaultableBoolean
            Get
                Return iGroupHeaders
            End Get
            Set(value As DefaultableBoolean)
                iGroupHeaders = value : Sync()
            End Set
        End Property
        Private iActive As UltraListViewItem
        Public Property ActiveItem As UltraListViewItem
            Get
                Return iActive
            End Get
            Set(value As UltraListViewItem)
                iActive = value
                Dim lvi = ViewItemOf(value)
                If lvi IsNot Nothing Then Inner.FocusedItem = lvi
            End Set
        End Property
        Friend Overrides Sub OnAppearanceChanged()
            MyBase.OnAppearanceChanged()
            Appearance.ApplyTo(Inner)
        End Sub

        Public Sub BeginUpdate()
            updating += 1
        End Sub
        Public Sub EndUpdate()
            EndUpdate(True)
        End Sub
        ''' <summary>
        ''' The invalidate argument is ignored in this stub. Once the last nested EndUpdate brings
        ''' the count to zero, the list is always rebuilt, whereas Infragistics uses the argument to
        ''' decide whether to repaint.
        ''' </summary>
        Public Overridable Sub EndUpdate(invalidate As Boolean)
            updating = Math.Max(0, updating - 1)
            Sync()
        End Sub

        ''' <summary>Shows the selection in the ListView when it came from code, and raises ItemSelectionChanged.</summary>
        Friend Sub SelectionChanged(fromCode As Boolean)
            If fromCode AndAlso Not syncing Then
                syncing = True
                For Each lvi As ListViewItem In Inner.Items
                    lvi.Selected = SelectedItems.List.Contains(DirectCast(lvi.Tag, UltraListViewItem))
                    If lvi.Selected Then lvi.EnsureVisible()
                Next
                syncing = False
            End If
            RaiseEvent ItemSelectionChanged(Me, New ItemSelectionChangedEventArgs(SelectedItems))
        End Sub
        Friend Function ViewItemOf(item As UltraListViewItem) As ListViewItem
            If item Is Nothing Then Return Nothing
            Return Inner.Items.Cast(Of ListViewItem).FirstOrDefault(Function(l) l.Tag Is item)
        End Function
        Public Function ItemFromPoint(pt As Point) As UltraListViewItem
            Dim lvi = Inner.GetItemAt(pt.X, pt.Y)
            Return If(lvi Is Nothing, Nothing, DirectCast(lvi.Tag, UltraListViewItem))
        End Function
        Private Function ImageKey(img As Image) As String
            If img Is Nothing Then Return Nothing
            Dim key = Runtime.CompilerServices.RuntimeHelpers.GetHashCode(img).ToString
            If Not images.Images.ContainsKey(key) Then images.Images.Add(key, img)
            Return key
        End Function
        Private Function VisibleColumns() As List(Of UltraListViewSubItemColumn)
            Return SubItemColumns.Where(Function(c) c.Visible AndAlso (iView <> UltraListViewStyle.Tiles OrElse c.VisibleInTilesView <> DefaultableBoolean.False)).ToList
        End Function

        ''' <summary>Shows the visible items of visible groups in the ListView, keeping the selection.</summary>
        Friend Sub Sync()
            If updating > 0 OrElse syncing Then Return
            syncing = True
            Try
                Dim selected = SelectedItems.List
                Inner.BeginUpdate()
                Inner.Items.Clear()
                Inner.Groups.Clear()
                Inner.Columns.Clear()
                ' Thumbnails falls back to the large-icon view here, using the same image list as
                ' every other view, so no larger thumbnail images are shown as in Infragistics.
                Inner.View = If(iView = UltraListViewStyle.Details, System.Windows.Forms.View.Details, If(iView = UltraListViewStyle.List, System.Windows.Forms.View.List, If(iView = UltraListViewStyle.Tiles, System.Windows.Forms.View.Tile, System.Windows.Forms.View.LargeIcon)))
                Inner.FullRowSelect = ViewSettingsDetails.FullRowSelect
                ' SelectionType None still gives a multi-select ListView here, so items stay
                ' selectable, unlike Infragistics, where None lets no item be selected.
                Inner.MultiSelect = ItemSettings.SelectionType <> SelectionType.Single
                Inner.HideSelection = ItemSettings.HideSelection
                Inner.HotTracking = False
                Inner.ShowGroups = iGroupHeaders <> DefaultableBoolean.False AndAlso Groups.Count > 0 AndAlso ShowGroups
                Dim cols = VisibleColumns()
                Inner.Columns.Add(MainColumn.Text, MainColumn.Width)
                For Each c In cols
                    Inner.Columns.Add(c.Text, c.Width)
                Next
                If iView = UltraListViewStyle.Tiles Then Inner.TileSize = New Size(Math.Max(200, Width \ 2 - ViewSettingsTiles.Spacing.Width), 36 + 14 * cols.Count)
                Dim groupMap As New Dictionary(Of UltraListViewGroup, ListViewGroup)
                For Each g In Groups.Where(Function(x) x.Visible)
                    Dim lg As New ListViewGroup(g.Key, g.Text)
                    Inner.Groups.Add(lg)
                    groupMap(g) = lg
                Next
                For Each item In Items.List
                    If Not item.Visible OrElse (item.Group IsNot Nothing AndAlso Not item.Group.Visible) Then Continue For
                    Dim lvi As New ListViewItem(item.Text) With {.Tag = item, .UseItemStyleForSubItems = False}
                    If Not item.Appearance.ForeColor.IsEmpty Then lvi.ForeColor = item.Appearance.ForeColor
                    If Not item.Appearance.BackColor.IsEmpty Then lvi.BackColor = item.Appearance.BackColor
                    lvi.ImageKey = ImageKey(If(item.Appearance.ImageValue, ItemSettings.DefaultImage))
                    For Each c In cols
                        Dim si = item.SubItems(c.Key)
                        Dim lsi = lvi.SubItems.Add(si.Text)
                        If Not si.Appearance.ForeColor.IsEmpty Then lsi.ForeColor = si.Appearance.ForeColor
                        lsi.Tag = si
                    Next
                    Dim lg As ListViewGroup = Nothing
                    If item.Group IsNot Nothing AndAlso groupMap.TryGetValue(item.Group, lg) Then lvi.Group = lg
                    Inner.Items.Add(lvi)
                    If selected.Contains(item) Then lvi.Selected = True
                Next
                If ViewSettingsDetails.AutoFitColumns = AutoFitColumns.ResizeAllColumns AndAlso iView = UltraListViewStyle.Details AndAlso Inner.Columns.Count > 0 Then
                    Dim w = Math.Max(Inner.ClientSize.Width \ Inner.Columns.Count, 20)
                    For Each ch As ColumnHeader In Inner.Columns
                        ch.Width = w
                    Next
                End If
                Inner.EndUpdate()
            Finally
                syncing = False
            End Try
        End Sub
        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If iView = UltraListViewStyle.Tiles OrElse ViewSettingsDetails.AutoFitColumns = AutoFitColumns.ResizeAllColumns Then Sync()
        End Sub

        ''' <summary>Details rows: the selected appearance on selected rows, sub-item images before their text.</summary>
        Private Sub DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs)
            Dim data As New AppearanceData With {.ForeColor = e.SubItem.ForeColor, .BackColor = If(e.Item.Selected, SystemColors.Highlight, Color.Empty)}
            If e.Item.Selected Then
                data.ForeColor = SystemColors.HighlightText
                ItemSettings.SelectedAppearance.MergeInto(data)
            End If
            Dim si = TryCast(e.SubItem.Tag, UltraListViewSubItem)
            Dim img = If(e.ColumnIndex = 0, If(e.Item.ImageList IsNot Nothing AndAlso e.Item.ImageKey IsNot Nothing AndAlso e.Item.ImageList.Images.ContainsKey(e.Item.ImageKey), e.Item.ImageList.Images(e.Item.ImageKey), Nothing), si?.Appearance.ImageValue)
            data.Image = img
            Dim rect = e.Bounds
            If e.ColumnIndex = 0 AndAlso e.Item.ListView.Columns.Count > 1 Then rect.Width = e.Item.ListView.Columns(0).Width
            Dim el As New UIElement(Nothing, rect, e.Item.Tag, si)
            el.Paint(e.Graphics, DrawFilter, data, text:=e.SubItem.Text, font:=e.Item.Font)
        End Sub
        Private Sub OnColumnClick(sender As Object, e As ColumnClickEventArgs)
            If Not ViewSettingsDetails.AllowColumnSorting OrElse e.Column <> 0 Then Return
            MainColumn.Sorting = If(MainColumn.Sorting = Sorting.Ascending, Sorting.Descending, Sorting.Ascending)
            Items.RefreshSort(True)
        End Sub

        Friend Overrides Function CreateElements() As UIElement
            Dim root = MyBase.CreateElements()
            If iView = UltraListViewStyle.Details AndAlso Inner.Columns.Count > 0 Then
                Dim h = Inner.Font.Height + 8
                Dim x = 0
                Dim cols As New List(Of UltraListViewColumnBase) From {MainColumn}
                cols.AddRange(VisibleColumns())
                For i = 0 To Math.Min(cols.Count, Inner.Columns.Count) - 1
                    Dim w = Inner.Columns(i).Width
                    Dim header As New UltraListViewColumnHeaderUIElement(root, New Rectangle(x, 0, w, h), cols(i))
                    Dim t As New TextUIElement(header, New Rectangle(x + 1, 1, Math.Max(w - 2, 0), h - 2), cols(i))
                    x += w
                Next
            End If
            Return root
        End Function

        ''' <summary>Moves the selection among the visible items.</summary>
        Public Sub PerformAction(action As UltraListViewAction)
            If Inner.Items.Count = 0 Then Return
            Dim idx = If(Inner.SelectedIndices.Count > 0, Inner.SelectedIndices(0), -1)
            Select Case action
                Case UltraListViewAction.SelectFirstItem : idx = 0
                Case UltraListViewAction.SelectPreviousItem : idx = Math.Max(0, idx - 1)
                Case UltraListViewAction.SelectNextItem : idx = Math.Min(Inner.Items.Count - 1, idx + 1)
            End Select
            SelectedItems.Add(DirectCast(Inner.Items(idx).Tag, UltraListViewItem), True)
            ActiveItem = DirectCast(Inner.Items(idx).Tag, UltraListViewItem)
        End Sub
    End Class
End Namespace
