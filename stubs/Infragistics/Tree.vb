' Stands in for Infragistics WinForms (Infragistics.Win.UltraWinTree and UltraWinExplorerBar): a tree
' over a standard TreeView with a column header row it paints, and an explorer bar painting its
' groups and their items; a click on a group header folds it.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinTree
    Public Enum NodeStyle
        [Default] = 0 : Standard = 1 : CheckBox = 2 : CheckBoxTriState = 3
    End Enum
    Public Class UltraTreeOverride
        Friend Owner As Object
        Private iStyle As NodeStyle
        Public Property NodeStyle As NodeStyle
            Get
                Return iStyle
            End Get
            Set(value As NodeStyle)
                iStyle = value
                TryCast(Owner, UltraTree)?.UpdateCheckBoxes()
                ' Setting a node's NodeStyle only makes the tree re-read its own tree-level style,
                ' so in this stub check boxes appear on every node or on none. The real tree
                ' honours a style set on a single node.
                TryCast(Owner, UltraTreeNode)?.Tree?.UpdateCheckBoxes()
            End Set
        End Property
    End Class

    Public Class UltraTreeNode
        Implements IDisposable
        Friend ReadOnly View As New TreeNode
        Public Sub New()
            View.Tag = Me
            Nodes = New UltraTreeNodesCollection(View.Nodes, Me)
            Override.Owner = Me
        End Sub
        Public Property Key As String
        Public ReadOnly Property Nodes As UltraTreeNodesCollection
        Public ReadOnly Property Override As New UltraTreeOverride
        Public Property Text As String
            Get
                Return View.Text
            End Get
            Set(value As String)
                View.Text = value
            End Set
        End Property
        Public ReadOnly Property HasNodes As Boolean
            Get
                Return View.Nodes.Count > 0
            End Get
        End Property
        Friend ReadOnly Property Tree As UltraTree
            Get
                Return TryCast(View.TreeView?.Parent, UltraTree)
            End Get
        End Property
        Public Property CheckedState As CheckState
            Get
                Return If(View.Checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                ' Only two states exist here, because the standard TreeView node holds just a
                ' Boolean. Setting Indeterminate leaves the node unchecked, and it reads back as
                ' Unchecked. The real tree keeps Indeterminate for tri-state nodes.
                View.Checked = value = CheckState.Checked
            End Set
        End Property
        Public Sub Dispose() Implements IDisposable.Dispose
            View.Remove()
        End Sub
    End Class

    Public Class UltraTreeNodesCollection
        Implements IEnumerable(Of UltraTreeNode)
        Private ReadOnly nodes As TreeNodeCollection
        Friend Sub New(nodes As TreeNodeCollection, parent As UltraTreeNode)
            Me.nodes = nodes
        End Sub
        Public Sub Clear()
            nodes.Clear()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return nodes.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of UltraTreeNode) Implements IEnumerable(Of UltraTreeNode).GetEnumerator
            Return nodes.Cast(Of TreeNode).Select(Function(t) DirectCast(t.Tag, UltraTreeNode)).ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraTreeNodeColumn
        Friend Owner As UltraTree
        Public Property Key As String = ""
        Private iText As String = ""
        Public Property Text As String
            Get
                Return iText
            End Get
            Set(value As String)
                iText = value
                Owner?.Invalidate()
            End Set
        End Property
        Public Property Width As Integer = 120
    End Class
    Public Class UltraTreeColumnSet
        Friend Owner As UltraTree
        Public ReadOnly Property Columns As New UltraTreeNodeColumnsCollection(Me)
    End Class
    Public Class UltraTreeNodeColumnsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraTreeNodeColumn)
        Private ReadOnly owner As UltraTreeColumnSet
        Friend Sub New(owner As UltraTreeColumnSet)
            Me.owner = owner
        End Sub
        Public Overloads Function Add(key As String) As UltraTreeNodeColumn
            Dim c As New UltraTreeNodeColumn With {.Key = key, .Text = key}
            Add(c)
            Return c
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As UltraTreeNodeColumn)
            item.Owner = owner.Owner
            MyBase.InsertItem(index, item)
            owner.Owner?.PerformLayout()
        End Sub
    End Class
    Public Class UltraTreeColumnSettings
        Public ReadOnly Property RootColumnSet As New UltraTreeColumnSet
    End Class
    Public Class UltraTreeNodeColumnHeaderUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, column As UltraTreeNodeColumn)
            MyBase.New(parent, rect, column)
            Me.Column = column
        End Sub
        Public ReadOnly Property Column As UltraTreeNodeColumn
    End Class
    ''' <summary>The selected node of the tree (the standard TreeView holds one).</summary>
    Public Class SelectedNodesCollection
        Private ReadOnly owner As UltraTree
        Friend Sub New(owner As UltraTree)
            Me.owner = owner
        End Sub
        Public Sub Clear()
            owner.Inner.SelectedNode = Nothing
        End Sub
    End Class

    ''' <summary>A tree over a standard TreeView; with columns, it paints their header row above the nodes.</summary>
    Public Class UltraTree
        Inherits UltraControlBase
        Friend ReadOnly Inner As New TreeView With {.Dock = DockStyle.Fill, .BorderStyle = System.Windows.Forms.BorderStyle.None, .HideSelection = False}
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            Nodes = New UltraTreeNodesCollection(Inner.Nodes, Nothing)
            SelectedNodes = New SelectedNodesCollection(Me)
            ColumnSettings.RootColumnSet.Owner = Me
            Override.Owner = Me
            Controls.Add(Inner)
            AddHandler Inner.MouseDown, Sub(s, e) OnMouseDown(New MouseEventArgs(e.Button, e.Clicks, e.X + Inner.Left, e.Y + Inner.Top, e.Delta))
            AddHandler Inner.MouseUp, Sub(s, e) OnMouseUp(New MouseEventArgs(e.Button, e.Clicks, e.X + Inner.Left, e.Y + Inner.Top, e.Delta))
            AddHandler Inner.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler Inner.KeyDown, Sub(s, e) OnKeyDown(e)
        End Sub
        Public ReadOnly Property Nodes As UltraTreeNodesCollection
        Public ReadOnly Property SelectedNodes As SelectedNodesCollection
        Public ReadOnly Property ColumnSettings As New UltraTreeColumnSettings
        Public ReadOnly Property Override As New UltraTreeOverride
        ''' <summary>
        ''' Only stored. This stub never builds nodes from it, while the real tree binds to its data
        ''' source and creates nodes from the data.
        ''' </summary>
        Public Property DataSource As Object
        Public Property TopNode As UltraTreeNode
            Get
                Return TryCast(Inner.TopNode?.Tag, UltraTreeNode)
            End Get
            Set(value As UltraTreeNode)
                If value IsNot Nothing Then Inner.TopNode = value.View
            End Set
        End Property
        Public Sub ResetActiveNode()
            Inner.SelectedNode = Nothing
        End Sub
        Public Sub ResetDataSource()
            DataSource = Nothing
        End Sub
        ''' <summary>Puts the look settings back to their defaults.</summary>
        Public Sub ResetComponentSettings()
            Override.NodeStyle = NodeStyle.Default
            Appearance = New Appearance
        End Sub
        Friend Sub UpdateCheckBoxes()
            ' CheckBoxTriState gets the same two-state TreeView boxes as CheckBox, unlike the real
            ' tree, which draws a third, indeterminate state.
            Inner.CheckBoxes = Override.NodeStyle = NodeStyle.CheckBox OrElse Override.NodeStyle = NodeStyle.CheckBoxTriState
        End Sub
        Friend Overrides Sub OnAppearanceChanged()
            MyBase.OnAppearanceChanged()
            Appearance.ApplyTo(Inner)
        End Sub
        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return If(ColumnSettings.RootColumnSet.Columns.Count > 0, Font.Height + 8, 0)
            End Get
        End Property
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Padding = New Padding(0, HeaderHeight, 0, 0)
            MyBase.OnLayout(e)
        End Sub
        ''' <summary>
        ''' Only the header row is built from the columns. The nodes below stay plain TreeView text
        ''' with no per-column cells, unlike the real tree, which shows each node's cell values
        ''' under the columns.
        ''' </summary>
        Friend Overrides Function CreateElements() As UIElement
            Dim root = MyBase.CreateElements()
            Dim x = 0
            For Each c In ColumnSettings.RootColumnSet.Columns
                Dim header As New UltraTreeNodeColumnHeaderUIElement(root, New Rectangle(x, 0, c.Width, HeaderHeight), c)
                Dim t As New TextUIElement(header, New Rectangle(x + 1, 1, Math.Max(c.Width - 2, 0), HeaderHeight - 2), c)
                x += c.Width
            Next
            Return root
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim root = ControlUIElement
            For Each header In root.Children
                Dim c = DirectCast(header, UltraTreeNodeColumnHeaderUIElement).Column
                header.Paint(e.Graphics, DrawFilter, New AppearanceData With {.BackColor = SystemColors.Control, .ForeColor = ForeColor}, UIElementBorderStyle.Solid, c.Text, Font)
            Next
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinExplorerBar
    Public Enum UltraExplorerBarStyle
        [Default] = 0 : ExplorerBar = 1 : Listbar = 2 : OutlookNavigationPane = 3 : Toolbox = 4 : VisualStudio2005Toolbox = 5
    End Enum
    Public Enum UltraExplorerBarViewStyle
        [Default] = 0 : Standard = 1 : Office2000 = 2 : Office2003 = 3 : Office2007 = 4 : XP = 5
    End Enum

    Public Class UltraExplorerBarAppearances
        Public Property Appearance As New Appearance
        Public Property HeaderAppearance As New Appearance
        Public Property ActiveHeaderAppearance As New Appearance
        Public Property ItemAreaAppearance As New Appearance
    End Class
    Public Class UltraExplorerBarGroupSettings
        ''' <summary>
        ''' Of the group settings, painting reads only AppearancesSmall.Appearance,
        ''' AppearancesSmall.ItemAreaAppearance, AppearancesLarge.HeaderAppearance and
        ''' ItemAreaOuterMargins.Bottom. The border style, button style, hot tracking and
        ''' active-header appearance have no effect here, unlike in the real control.
        ''' </summary>
        Public Property BorderStyleItemArea As UIElementBorderStyle
        Public Property HeaderButtonStyle As UIElementButtonStyle
        Public Property HotTracking As DefaultableBoolean
        Public ReadOnly Property AppearancesSmall As New UltraExplorerBarAppearances
        Public ReadOnly Property AppearancesLarge As New UltraExplorerBarAppearances
        Public ReadOnly Property ItemAreaOuterMargins As New UltraWinTabs.Margins
    End Class
    Public Class UltraExplorerBarItemSettings
        Public Property HotTracking As DefaultableBoolean
        Public ReadOnly Property AppearancesSmall As New UltraExplorerBarAppearances
    End Class

    Public Class UltraExplorerBarItem
        Private iGroup As UltraExplorerBarGroup
        Public Property Group As UltraExplorerBarGroup
            Get
                Return iGroup
            End Get
            Friend Set(value As UltraExplorerBarGroup)
                iGroup = value
            End Set
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return If(iGroup Is Nothing, -1, iGroup.Items.IndexOf(Me))
            End Get
        End Property
        Public Property Key As String = ""
        Private iText As String = "", iVisible As Boolean = True
        Public Property Text As String
            Get
                Return iText
            End Get
            Set(value As String)
                iText = value
                Group?.Owner?.Invalidate()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value
                Group?.Owner?.Invalidate()
            End Set
        End Property
        Public Property Tag As Object
        Public ReadOnly Property Settings As New UltraExplorerBarAppearances
    End Class
    Public Class UltraExplorerBarItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraExplorerBarItem)
        Private ReadOnly owner As UltraExplorerBarGroup
        Friend Sub New(owner As UltraExplorerBarGroup)
            Me.owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As UltraExplorerBarItem)
            item.Group = owner
            MyBase.InsertItem(index, item)
            owner.Owner?.Invalidate()
        End Sub
    End Class
    Public Class UltraExplorerBarGroup
        Friend Owner As UltraExplorerBar
        Public Sub New()
            Items = New UltraExplorerBarItemsCollection(Me)
        End Sub
        Public Property Key As String = ""
        Public ReadOnly Property Index As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.Groups.IndexOf(Me))
            End Get
        End Property
        Public ReadOnly Property Items As UltraExplorerBarItemsCollection
        Private iText As String = "", iVisible As Boolean = True, iExpanded As Boolean = True
        Public Property Text As String
            Get
                Return iText
            End Get
            Set(value As String)
                iText = value
                Owner?.Invalidate()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value
                Owner?.Invalidate()
            End Set
        End Property
        Public Property Expanded As Boolean
            Get
                Return iExpanded
            End Get
            Set(value As Boolean)
                iExpanded = value
                Owner?.Invalidate()
            End Set
        End Property
        Public Property Tag As Object
    End Class
    Public Class UltraExplorerBarGroupsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraExplorerBarGroup)
        Private ReadOnly owner As UltraExplorerBar
        Friend Sub New(owner As UltraExplorerBar)
            Me.owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As UltraExplorerBarGroup)
            item.Owner = owner
            MyBase.InsertItem(index, item)
            owner.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' Paints its visible groups, each a header over its visible items laid out in ColumnCount
    ''' columns; clicking a header folds the group.
    ''' </summary>
    Public Class UltraExplorerBar
        Inherits UltraControlBase
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            Groups = New UltraExplorerBarGroupsCollection(Me)
        End Sub
        Public ReadOnly Property Groups As UltraExplorerBarGroupsCollection
        ''' <summary>
        ''' Style, ViewStyle, UseLargeGroupHeaderImages and ImageSizeLarge are only stored. Layout
        ''' and painting here are the same for every value, whereas the real control changes its
        ''' look and layout with them.
        ''' </summary>
        Public Property Style As UltraExplorerBarStyle
        Public Property ViewStyle As UltraExplorerBarViewStyle
        Public Property ColumnCount As Integer = 1
        Public Property ColumnSpacing As Integer
        Public Property UseLargeGroupHeaderImages As DefaultableBoolean
        Public Property ImageSizeLarge As Size = New Size(32, 32)
        Public ReadOnly Property GroupSettings As New UltraExplorerBarGroupSettings
        Public ReadOnly Property ItemSettings As New UltraExplorerBarItemSettings

        Private Function Rows() As List(Of KeyValuePair(Of Object, Rectangle))
            Dim list As New List(Of KeyValuePair(Of Object, Rectangle))
            Dim y = 0, rowH = Font.Height + 10
            Dim cols = Math.Max(ColumnCount, 1)
            Dim colW = (Width - ColumnSpacing * (cols - 1)) \ cols
            For Each g In Groups.Where(Function(x) x.Visible)
                list.Add(New KeyValuePair(Of Object, Rectangle)(g, New Rectangle(0, y, Width, rowH)))
                y += rowH
                If Not g.Expanded Then Continue For
                Dim n = 0
                For Each i In g.Items.Where(Function(x) x.Visible)
                    list.Add(New KeyValuePair(Of Object, Rectangle)(i, New Rectangle((n Mod cols) * (colW + ColumnSpacing), y + (n \ cols) * rowH, colW, rowH)))
                    n += 1
                Next
                y += ((n + cols - 1) \ cols) * rowH + GroupSettings.ItemAreaOuterMargins.Bottom
            Next
            Return list
        End Function
        Public Function ItemFromPoint(pt As Point) As UltraExplorerBarItem
            Return Rows().Where(Function(kv) TypeOf kv.Key Is UltraExplorerBarItem AndAlso kv.Value.Contains(pt)).Select(Function(kv) DirectCast(kv.Key, UltraExplorerBarItem)).FirstOrDefault
        End Function
        Public Function GroupFromPoint(pt As Point) As UltraExplorerBarGroup
            Return Rows().Where(Function(kv) TypeOf kv.Key Is UltraExplorerBarGroup AndAlso kv.Value.Contains(pt)).Select(Function(kv) DirectCast(kv.Key, UltraExplorerBarGroup)).FirstOrDefault
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim root = ControlUIElement
            root.Paint(e.Graphics, DrawFilter, AppearanceData.From(Appearance), paintBack:=False)
            For Each kv In Rows()
                Dim g = TryCast(kv.Key, UltraExplorerBarGroup)
                If g IsNot Nothing Then
                    Dim el As New UIElement(root, kv.Value, g, Me)
                    el.Paint(e.Graphics, DrawFilter, AppearanceData.From(GroupSettings.AppearancesSmall.Appearance, GroupSettings.AppearancesLarge.HeaderAppearance), UIElementBorderStyle.Solid, g.Text, Font)
                Else
                    Dim i = DirectCast(kv.Key, UltraExplorerBarItem)
                    Dim el As New UIElement(root, kv.Value, i, i.Group, Me)
                    el.Paint(e.Graphics, DrawFilter, AppearanceData.From(GroupSettings.AppearancesSmall.ItemAreaAppearance, ItemSettings.AppearancesSmall.Appearance, i.Settings.Appearance), text:=i.Text, font:=Font)
                End If
            Next
        End Sub
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            Dim g = GroupFromPoint(e.Location)
            If g IsNot Nothing Then g.Expanded = Not g.Expanded
            MyBase.OnMouseClick(e)
        End Sub
    End Class
End Namespace
