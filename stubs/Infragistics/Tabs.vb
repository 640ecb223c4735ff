' Stands in for Infragistics WinForms (Infragistics.Win.UltraWinTabControl, UltraWinTabs and
' UltraWinTabbedMdi): a tab control showing the page of the selected tab, and a tabbed-MDI manager
' showing one tab per MDI child of its form. Both paint their tab row with their appearances.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinTabs
    Public Enum TabStyle
        [Default] = 0 : Excel = 1 : Flat = 2 : PropertyPage = 3 : StateButtons = 4 : VisualStudio2008 = 5 : Office2007Ribbon = 6
    End Enum
    Public Enum TabCloseButtonVisibility
        [Default] = 0 : Always = 1 : Never = 2 : WhenSelectedOrHotTracked = 3
    End Enum
    Public Enum TabCloseButtonLocation
        [Default] = 0 : None = 1 : HeaderArea = 2 : Tab = 3
    End Enum

    ''' <summary>Margins of an area, each settable on its own.</summary>
    Public Class Margins
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
    End Class

    ''' <summary>
    ''' The row of tabs the tab control and the tabbed-MDI manager show: it paints each tab with the
    ''' tab, hot and selected appearances and reports clicks on a tab and on its close button.
    ''' </summary>
    Friend Class TabRow
        Inherits Control
        Friend Tabs As New List(Of KeyValuePair(Of Object, String))
        Friend Selected As Object
        Friend ShowClose As Boolean
        Friend MaxTabWidth As Integer
        Friend SpaceBefore As Integer
        Friend AreaAppearance, TabAppearance, HotAppearance, SelectedAppearance As Appearance
        Friend Filter As IUIElementDrawFilter
        Friend Event TabClicked(tab As Object)
        Friend Event CloseClicked(tab As Object)
        Private hot As Object
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Height = 26
        End Sub
        Friend Function Layout() As List(Of KeyValuePair(Of Object, Rectangle))
            Dim list As New List(Of KeyValuePair(Of Object, Rectangle))
            Dim x = SpaceBefore
            Using g = CreateGraphics()
                For Each t In Tabs
                    Dim w = TextRenderer.MeasureText(g, t.Value, Font).Width + 16 + If(ShowClose, 16, 0)
                    If MaxTabWidth > 0 Then w = Math.Min(w, MaxTabWidth)
                    list.Add(New KeyValuePair(Of Object, Rectangle)(t.Key, New Rectangle(x, 2, w, Height - 2)))
                    x += w + 1
                Next
            End Using
            Return list
        End Function
        Private Shared Function CloseRect(r As Rectangle) As Rectangle
            Return New Rectangle(r.Right - 16, r.Y + (r.Height - 10) \ 2, 10, 10)
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim area As New UIElement(Nothing, ClientRectangle, Me)
            area.Paint(e.Graphics, Filter, AppearanceData.From(AreaAppearance))
            For Each kv In Layout()
                Dim isSel = Object.Equals(kv.Key, Selected)
                Dim data = AppearanceData.From(TabAppearance, If(Object.Equals(kv.Key, hot), HotAppearance, Nothing), If(isSel, SelectedAppearance, Nothing))
                If data.BackColor.IsEmpty Then data.BackColor = If(isSel, SystemColors.Window, SystemColors.Control)
                Dim r = kv.Value
                Dim text = Tabs.First(Function(t) Object.Equals(t.Key, kv.Key)).Value
                Dim el As New UIElement(area, If(ShowClose, New Rectangle(r.X, r.Y, r.Width - 16, r.Height), r), kv.Key, Me)
                el.Paint(e.Graphics, Filter, data, UIElementBorderStyle.Solid, text, Font, back:=Sub(p) p.DrawBackColor(r))
                If ShowClose Then
                    Dim c = CloseRect(r)
                    Using pen As New Pen(If(data.ForeColor.IsEmpty, ForeColor, data.ForeColor), 1.5F)
                        e.Graphics.DrawLine(pen, c.Left, c.Top, c.Right, c.Bottom)
                        e.Graphics.DrawLine(pen, c.Right, c.Top, c.Left, c.Bottom)
                    End Using
                End If
            Next
        End Sub
        Friend Function TabAt(pt As Point) As Object
            Return Layout().Where(Function(kv) kv.Value.Contains(pt)).Select(Function(kv) kv.Key).FirstOrDefault
        End Function
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim t = TabAt(e.Location)
            If Not Object.Equals(t, hot) Then hot = t : Invalidate()
        End Sub
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            hot = Nothing : Invalidate()
        End Sub
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left Then Return
            For Each kv In Layout()
                If kv.Value.Contains(e.Location) Then
                    If ShowClose AndAlso CloseRect(kv.Value).Contains(e.Location) Then RaiseEvent CloseClicked(kv.Key) Else RaiseEvent TabClicked(kv.Key)
                    Return
                End If
            Next
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinTabControl
    Public Enum ViewStyle
        [Default] = 0 : Standard = 1 : Office2003 = 2 : VisualStudio2005 = 3 : Office2007 = 4
    End Enum
    Public Enum UltraTabControlStyle
        [Default] = 0 : Flat = 1 : Wizard = 2 : VisualStudio2005 = 3 : Office2007Ribbon = 4 : Office2010Ribbon = 5
    End Enum

    ''' <summary>The page a tab shows.</summary>
    Public Class UltraTabPageControl
        Inherits Panel
        Public Property Tab As UltraTab
    End Class

    Public Class UltraTab
        Friend Owner As UltraTabControl
        Public Property Key As String = ""
        Private iText As String = "", iVisible As Boolean = True, iPage As UltraTabPageControl
        Public Property Text As String
            Get
                Return iText
            End Get
            Set(value As String)
                iText = value
                Owner?.RefreshTabs()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value
                Owner?.RefreshTabs()
            End Set
        End Property
        Public Property TabPage As UltraTabPageControl
            Get
                Return iPage
            End Get
            Set(value As UltraTabPageControl)
                iPage = value
                If value IsNot Nothing Then value.Tab = Me
                Owner?.RefreshTabs()
            End Set
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.Tabs.IndexOf(Me))
            End Get
        End Property
        Public Property Appearance As New Appearance
        Public Property Tag As Object
    End Class

    Public Class UltraTabsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraTab)
        Private ReadOnly owner As UltraTabControl
        Friend Sub New(owner As UltraTabControl)
            Me.owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As UltraTab)
            item.Owner = owner
            MyBase.InsertItem(index, item)
            owner.RefreshTabs()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            owner.RefreshTabs()
        End Sub
        Default Public Overloads ReadOnly Property Item(key As String) As UltraTab
            Get
                Return Me.First(Function(t) String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Shadows Function GetEnumerator() As TabEnumerator
            Return New TabEnumerator(Me)
        End Function
        ''' <summary>Walks the tabs in order.</summary>
        Public Class TabEnumerator
            Implements IEnumerator(Of UltraTab)
            Private ReadOnly tabs As List(Of UltraTab)
            Private i As Integer = -1
            Friend Sub New(c As UltraTabsCollection)
                tabs = c.ToList
            End Sub
            Public ReadOnly Property Current As UltraTab Implements IEnumerator(Of UltraTab).Current
                Get
                    Return tabs(i)
                End Get
            End Property
            Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
                Get
                    Return Current
                End Get
            End Property
            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                i += 1
                Return i < tabs.Count
            End Function
            Public Sub Reset() Implements IEnumerator.Reset
                i = -1
            End Sub
            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class
    End Class

    ''' <summary>A tab control: a row of tabs above the page of the selected tab.</summary>
    Public Class UltraTabControl
        Inherits UltraControlBase
        Friend ReadOnly Row As New UltraWinTabs.TabRow With {.Dock = DockStyle.Top}
        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
            Controls.Add(Row)
            AddHandler Row.TabClicked, Sub(t) SelectedTab = DirectCast(t, UltraTab)
            AddHandler Row.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler Row.MouseClick, Sub(s, e) OnMouseClick(e)
        End Sub
        Public ReadOnly Property Tabs As UltraTabsCollection
        ''' <summary>
        ''' ViewStyle, Style and TabPadding are kept but never read in this stub, so every style
        ''' draws the same flat row of tabs; in Infragistics they change how the tabs and their area
        ''' are drawn.
        ''' </summary>
        Public Property ViewStyle As ViewStyle
        Public Property Style As UltraTabControlStyle
        Public ReadOnly Property TabPageMargins As New UltraWinTabs.Margins
        Public Property ActiveTabAppearance As New Appearance
        Public Property SelectedTabAppearance As New Appearance
        Public Property ClientAreaAppearance As New Appearance
        Public Property TabHeaderAreaAppearance As New Appearance
        Public Property SpaceBeforeTabs As DefaultableInteger
        Public Property TabPadding As Size
        Private iSelected As UltraTab
        Public Property SelectedTab As UltraTab
            Get
                Return If(iSelected, Tabs.FirstOrDefault(Function(t) t.Visible))
            End Get
            Set(value As UltraTab)
                If value Is iSelected Then Return
                iSelected = value
                RefreshTabs()
            End Set
        End Property
        Public Function TabFromPoint(pt As Point) As UltraTab
            If Not Row.Bounds.Contains(pt) Then Return Nothing
            Return DirectCast(Row.TabAt(New Point(pt.X - Row.Left, pt.Y - Row.Top)), UltraTab)
        End Function
        ''' <summary>Shows the visible tabs and, below them, only the selected tab's page.</summary>
        Friend Sub RefreshTabs()
            Row.Tabs = Tabs.Where(Function(t) t.Visible).Select(Function(t) New KeyValuePair(Of Object, String)(t, t.Text)).ToList
            Dim sel = SelectedTab
            Row.Selected = sel
            Row.SpaceBefore = If(SpaceBeforeTabs.IsDefault, 2, SpaceBeforeTabs.Value)
            Row.AreaAppearance = TabHeaderAreaAppearance
            Row.TabAppearance = Appearance
            Row.HotAppearance = ActiveTabAppearance
            Row.SelectedAppearance = SelectedTabAppearance
            Row.Filter = DrawFilter
            Row.Invalidate()
            For Each t In Tabs
                If t.TabPage Is Nothing Then Continue For
                If t.TabPage.Parent IsNot Me Then Controls.Add(t.TabPage)
                t.TabPage.Dock = DockStyle.Fill
                t.TabPage.Visible = t Is sel
                If t Is sel Then t.TabPage.BringToFront()
            Next
            Padding = New Padding(TabPageMargins.Left, TabPageMargins.Top, TabPageMargins.Right, TabPageMargins.Bottom)
        End Sub
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            RefreshTabs()
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinTabbedMdi
    Public Enum MdiClientBorderStyle
        [Default] = 0 : None = 1 : Inset = 2 : Solid = 3
    End Enum
    Public Class MdiTabGroupSettings
        ''' <summary>
        ''' Of these settings this stub reads only CloseButtonLocation, MaxTabWidth,
        ''' SpaceBeforeTabs, TabHeight, TabAreaMargins and TabAreaAppearance. TabStyle, the two
        ''' button styles, ShowButtonSeparators, ShowTabListButton and SpaceAfterTabs are kept but
        ''' have no effect, unlike Infragistics, where they shape the tab area and its buttons.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle
        Public Property TabButtonStyle As UIElementButtonStyle
        Public Property CloseButtonLocation As UltraWinTabs.TabCloseButtonLocation
        Public Property MaxTabWidth As Integer
        Public Property ShowButtonSeparators As DefaultableBoolean
        Public Property ShowTabListButton As DefaultableBoolean
        Public Property SpaceAfterTabs As DefaultableInteger
        Public Property SpaceBeforeTabs As DefaultableInteger
        Public Property TabAreaAppearance As New Appearance
        Public ReadOnly Property TabAreaMargins As New UltraWinTabs.Margins
        Public Property TabHeight As Integer
        Public Property TabStyle As UltraWinTabs.TabStyle
    End Class
    Public Class MdiTabSettings
        ''' <summary>
        ''' ActiveTabAppearance, DisplayFormIcon and HotTrack are kept but never read here, and the
        ''' hot-track appearance is applied whatever HotTrack says. In Infragistics, DisplayFormIcon
        ''' draws the child form's icon on its tab, and HotTrack turns hot-tracking on or off.
        ''' </summary>
        Public Property ActiveTabAppearance As New Appearance
        Public Property CloseButtonVisibility As UltraWinTabs.TabCloseButtonVisibility
        Public Property DisplayFormIcon As DefaultableBoolean
        Public Property HotTrack As DefaultableBoolean
        Public Property HotTrackTabAppearance As New Appearance
        Public Property SelectedTabAppearance As New Appearance
        Public Property TabAppearance As New Appearance
    End Class

    ''' <summary>
    ''' Shows a tab for each MDI child of MdiParent above the MDI client area; clicking a tab
    ''' activates its form, its close button closes it.
    ''' </summary>
    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize
        Private ReadOnly row As New UltraWinTabs.TabRow With {.Dock = DockStyle.Top}
        Private WithEvents iParent As Form
        Public Sub New()
            AddHandler row.TabClicked, Sub(t) DirectCast(t, Form).Activate()
            AddHandler row.CloseClicked, Sub(t) DirectCast(t, Form).Close()
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            container?.Add(Me)
        End Sub
        Public Property Appearance As New Appearance
        ''' <summary>
        ''' BorderStyle, UseAppStyling and UseOsThemes are kept but never read in this stub; in
        ''' Infragistics they change how the MDI client area and its tabs are drawn.
        ''' </summary>
        Public Property BorderStyle As MdiClientBorderStyle
        Public Property UseAppStyling As Boolean = True
        Public Property UseOsThemes As DefaultableBoolean
        Public ReadOnly Property TabGroupSettings As New MdiTabGroupSettings
        Public ReadOnly Property TabSettings As New MdiTabSettings
        Public Property MdiParent As Form
            Get
                Return iParent
            End Get
            Set(value As Form)
                iParent?.Controls.Remove(row)
                iParent = value
                RefreshTabs()
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RefreshTabs()
        End Sub
        Private Sub iParent_MdiChildActivate(sender As Object, e As EventArgs) Handles iParent.MdiChildActivate
            RefreshTabs()
        End Sub
        Private Sub Child_Changed(sender As Object, e As EventArgs)
            RefreshTabs()
        End Sub
        ''' <summary>One tab per open MDI child, the active child's tab selected.</summary>
        Friend Sub RefreshTabs()
            If iParent Is Nothing OrElse Not iParent.IsMdiContainer Then Return
            Dim client = iParent.Controls.OfType(Of MdiClient).FirstOrDefault
            If row.Parent IsNot iParent AndAlso client IsNot Nothing Then
                iParent.Controls.Add(row)
                iParent.Controls.SetChildIndex(row, iParent.Controls.GetChildIndex(client))
            End If
            Dim children = iParent.MdiChildren.Where(Function(f) Not f.IsDisposed).ToList
            For Each f In children
                If f.FormBorderStyle <> FormBorderStyle.None Then
                    f.FormBorderStyle = FormBorderStyle.None
                    f.WindowState = FormWindowState.Maximized
                End If
                RemoveHandler f.TextChanged, AddressOf Child_Changed
                AddHandler f.TextChanged, AddressOf Child_Changed
                RemoveHandler f.FormClosed, AddressOf Child_Changed
                AddHandler f.FormClosed, AddressOf Child_Changed
            Next
            Dim closing = children.Where(Function(f) Not f.Visible).ToList
            row.Tabs = children.Except(closing).Select(Function(f) New KeyValuePair(Of Object, String)(f, f.Text)).ToList
            row.Selected = iParent.ActiveMdiChild
            ' Any CloseButtonVisibility but Never, with any CloseButtonLocation but None, puts a
            ' close mark on every tab in this stub. In Infragistics, WhenSelectedOrHotTracked
            ' shows the mark only on the selected or hot tab, and HeaderArea shows a single close
            ' button in the tab area instead of one per tab.
            row.ShowClose = TabSettings.CloseButtonVisibility <> UltraWinTabs.TabCloseButtonVisibility.Never AndAlso TabGroupSettings.CloseButtonLocation <> UltraWinTabs.TabCloseButtonLocation.None
            row.MaxTabWidth = TabGroupSettings.MaxTabWidth
            row.SpaceBefore = If(TabGroupSettings.SpaceBeforeTabs.IsDefault, 2, TabGroupSettings.SpaceBeforeTabs.Value)
            If TabGroupSettings.TabHeight > 0 Then row.Height = TabGroupSettings.TabHeight + TabGroupSettings.TabAreaMargins.Top + TabGroupSettings.TabAreaMargins.Bottom
            row.AreaAppearance = TabGroupSettings.TabAreaAppearance
            row.TabAppearance = TabSettings.TabAppearance
            row.HotAppearance = TabSettings.HotTrackTabAppearance
            row.SelectedAppearance = TabSettings.SelectedTabAppearance
            Appearance.ApplyTo(row)
            row.Visible = row.Tabs.Count > 0
            row.Invalidate()
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then row.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
