' Stands in for Infragistics WinForms (Infragistics.Win.UltraWinToolbars): a toolbars manager that
' shows its toolbars as tool strips in the dock areas and its popup menus as context menus, and
' raises ToolClick with the tool of the item clicked. Its draw filter is called for the toolbar
' and menu elements the stand-in's renderer paints.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinToolbars
    Public Enum DockedPosition
        Left = 0 : Right = 1 : Top = 2 : Bottom = 3 : Floating = 4
    End Enum
    Public Enum ToolbarStyle
        [Default] = 0 : Office2000 = 1 : OfficeXP = 2 : Office2003 = 3 : VisualStudio2005 = 4 : Office2007 = 5 : Office2010 = 6 : Office2013 = 7
    End Enum
    Public Enum ToolDisplayStyle
        DefaultForToolType = 0 : ImageOnlyOnToolbars = 1 : TextOnlyInMenus = 2 : TextOnlyAlways = 3 : ImageAndText = 4 : ImageOnly = 5
    End Enum
    Public Enum GrabHandleStyle
        [Default] = 0 : None = 1 : Standard = 2
    End Enum
    Public Enum PropertyIds
        DockWithinContainer = 1
        Tools = 2
        Toolbars = 3
    End Enum

    Public Class AppearancesHolder
        Public Property Appearance As New Appearance
    End Class

    ''' <summary>Properties shared by every instance of a tool key.</summary>
    Public Class SharedProps
        Friend Owner As ToolBase
        Private Sub Touch()
            Owner?.Changed()
        End Sub
        Private iCaption As String = "", iDesc As String, iVisible As Boolean = True, iEnabled As Boolean = True
        Public Property Caption As String
            Get
                Return iCaption
            End Get
            Set(value As String)
                iCaption = value : Touch()
            End Set
        End Property
        Public Property DescriptionOnMenu As String
            Get
                Return iDesc
            End Get
            Set(value As String)
                iDesc = value : Touch()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value : Touch()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return iEnabled
            End Get
            Set(value As Boolean)
                iEnabled = value : Touch()
            End Set
        End Property
        Public Property Shortcut As Shortcut
        Public Property DisplayStyle As ToolDisplayStyle
        ''' <summary>
        ''' Spring and MergeOrder are kept but never read in this stub. In Infragistics, a spring
        ''' tool stretches to fill the toolbar's spare width, and MergeOrder orders the tools when
        ''' the toolbars of an MDI child are merged.
        ''' </summary>
        Public Property Spring As Boolean
        Public Property MergeOrder As Integer
        Public ReadOnly Property AppearancesSmall As New AppearancesHolder
        Public ReadOnly Property AppearancesLarge As New AppearancesHolder
    End Class

    ''' <summary>Properties of one placement of a tool.</summary>
    Public Class InstanceProps
        Public Property IsFirstInGroup As Boolean
        Public Property Width As Integer
    End Class

    ''' <summary>
    ''' A tool. The root tool in the manager's Tools owns the shared properties of its key;
    ''' instances placed in toolbars and menus read them from it.
    ''' </summary>
    Public MustInherit Class ToolBase
        Protected Sub New(key As String)
            Me.Key = key
            SharedPropsInternal.Owner = Me
        End Sub
        Public ReadOnly Property Key As String
        Public ReadOnly Property SharedPropsInternal As New SharedProps
        Public ReadOnly Property InstanceProps As New InstanceProps
        Public Property ForceApplyResources As String
        Public Property Tag As Object
        ''' <summary>The collection the tool was added to; its manager is the tool's, even when a menu reaches the manager after its tools.</summary>
        Friend Parent As ToolsCollection
        Friend ReadOnly Property Manager As UltraToolbarsManager
            Get
                Return Parent?.Manager
            End Get
        End Property
        Public ReadOnly Property SharedProps As SharedProps
            Get
                Dim root = Manager?.Tools.Find(Key)
                Return If(root Is Nothing OrElse root Is Me, SharedPropsInternal, root.SharedPropsInternal)
            End Get
        End Property
        Friend Sub Changed()
            Manager?.RefreshToolbars()
        End Sub
        ''' <summary>A new instance of this tool for a toolbar or menu.</summary>
        Friend Overridable Function CreateInstance() As ToolBase
            Return CType(Activator.CreateInstance(Me.GetType, Key), ToolBase)
        End Function
    End Class
    Public Class ButtonTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
    End Class
    Public Class StateButtonTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
        Private iChecked As Boolean
        ''' <summary>Checked state, shared by every instance of the key.</summary>
        Public Property Checked As Boolean
            Get
                Dim root = TryCast(Manager?.Tools.Find(Key), StateButtonTool)
                Return If(root Is Nothing OrElse root Is Me, iChecked, root.Checked)
            End Get
            Set(value As Boolean)
                Dim root = TryCast(Manager?.Tools.Find(Key), StateButtonTool)
                If root Is Nothing OrElse root Is Me Then iChecked = value : Changed() Else root.Checked = value
            End Set
        End Property
    End Class
    Public Class LabelTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
    End Class
    Public Class ControlContainerTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
        Public Property Control As Control
    End Class
    Public Class PopupMenuTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
            iTools = New ToolsCollection(Me)
        End Sub
        Private ReadOnly iTools As ToolsCollection
        ''' <summary>The tools of the menu; an instance shows the tools of its root.</summary>
        Public ReadOnly Property Tools As ToolsCollection
            Get
                Dim root = TryCast(Manager?.Tools.Find(Key), PopupMenuTool)
                Return If(root Is Nothing OrElse root Is Me, iTools, root.iTools)
            End Get
        End Property
    End Class

    ''' <summary>Tools of the manager (roots) or of a toolbar or menu (instances of roots).</summary>
    Public Class ToolsCollection
        Implements IEnumerable(Of ToolBase)
        Private ReadOnly list As New List(Of ToolBase)
        Private ReadOnly iManager As UltraToolbarsManager, ownerTool As ToolBase, ownerBar As UltraToolbar
        Friend Sub New(manager As UltraToolbarsManager)
            iManager = manager
        End Sub
        Friend Sub New(owner As ToolBase)
            ownerTool = owner
        End Sub
        Friend Sub New(owner As UltraToolbar)
            ownerBar = owner
        End Sub
        Friend ReadOnly Property Manager As UltraToolbarsManager
            Get
                Return If(iManager, If(ownerTool?.Manager, ownerBar?.Manager))
            End Get
        End Property
        Private ReadOnly Property IsRoot As Boolean
            Get
                Return iManager IsNot Nothing
            End Get
        End Property
        Friend Function Find(key As String) As ToolBase
            Return list.FirstOrDefault(Function(t) String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function Add(tool As ToolBase) As ToolBase
            If IsRoot AndAlso Exists(tool.Key) Then Throw New ArgumentException("A tool with the key '" & tool.Key & "' already exists.")
            tool.Parent = Me
            list.Add(tool)
            Manager?.RefreshToolbars()
            Return tool
        End Function
        Public Sub AddRange(tools() As ToolBase)
            For Each t In tools
                Add(t)
            Next
        End Sub
        ''' <summary>Places an instance of the root tool with this key.</summary>
        Public Function AddTool(key As String) As ToolBase
            Dim root = Manager?.Tools.Find(key)
            If root Is Nothing Then Throw New ArgumentException("No root tool has the key '" & key & "'.")
            Return Add(root.CreateInstance())
        End Function
        Public Function Exists(key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As ToolBase
            Get
                Dim t = Find(key)
                If t Is Nothing Then Throw New KeyNotFoundException("No tool has the key '" & key & "'.")
                Return t
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As ToolBase
            Get
                Return list(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of ToolBase) Implements IEnumerable(Of ToolBase).GetEnumerator
            Return list.ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraToolbar
        Public Sub New(key As String)
            Me.Key = key
            NonInheritedTools = New ToolsCollection(Me)
        End Sub
        Public ReadOnly Property Key As String
        Public Property Text As String
        Public Property DockedColumn As Integer
        Public Property DockedRow As Integer
        Public Property DockedPosition As DockedPosition = DockedPosition.Top
        Public Property IsMainMenuBar As Boolean
        Public Property Visible As Boolean = True
        Public ReadOnly Property NonInheritedTools As ToolsCollection
        ''' <summary>
        ''' Tools is the same collection as NonInheritedTools in this stub, since toolbars are never
        ''' merged here; in Infragistics it also holds tools merged in from MDI child toolbars.
        ''' </summary>
        Public ReadOnly Property Tools As ToolsCollection
            Get
                Return NonInheritedTools
            End Get
        End Property
        Friend Manager As UltraToolbarsManager
    End Class
    Public Class UltraToolbarsCollection
        Implements IEnumerable(Of UltraToolbar)
        Private ReadOnly list As New List(Of UltraToolbar)
        Private ReadOnly manager As UltraToolbarsManager
        Friend Sub New(manager As UltraToolbarsManager)
            Me.manager = manager
        End Sub
        Public Sub AddRange(toolbars() As UltraToolbar)
            For Each t In toolbars
                t.Manager = manager
                list.Add(t)
            Next
            manager.RefreshToolbars()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraToolbar
            Get
                Return list(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of UltraToolbar) Implements IEnumerable(Of UltraToolbar).GetEnumerator
            Return list.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ToolbarSettings
        ''' <summary>
        ''' AllowCustomize, AllowDockBottom, AllowFloating, AllowHiding, FillEntireRow,
        ''' BorderStyleDocked and ToolSpacing are kept but never read in this stub, and the strips
        ''' cannot be moved, customized or hidden by the user, unlike Infragistics toolbars.
        ''' </summary>
        Public Property AllowCustomize As DefaultableBoolean
        Public Property AllowDockBottom As DefaultableBoolean
        Public Property AllowFloating As DefaultableBoolean
        Public Property AllowHiding As DefaultableBoolean
        Public Property FillEntireRow As DefaultableBoolean
        Public Property GrabHandleStyle As GrabHandleStyle
        Public Property BorderStyleDocked As UIElementBorderStyle
        Public Property PaddingLeft As Integer
        Public Property PaddingRight As Integer
        Public Property PaddingTop As Integer
        Public Property PaddingBottom As Integer
        Public Property ToolSpacing As Integer
        Public Property Appearance As New Appearance
        Public Property ToolAppearance As New Appearance
        Public Property HotTrackAppearance As New Appearance
        Public Property PressedAppearance As New Appearance
    End Class
    Public Class MenuSettings
        Public Property Appearance As New Appearance
        Public Property ToolAppearance As New Appearance
        Public Property HotTrackAppearance As New Appearance
        Public Property PressedAppearance As New Appearance
        Public Property IconAreaAppearance As New Appearance
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public Sub New(tool As ToolBase)
            Me.Tool = tool
        End Sub
        Public ReadOnly Property Tool As ToolBase
    End Class
    Public Class ToolDropdownEventArgs
        Inherits EventArgs
        Public Sub New(tool As ToolBase)
            Me.Tool = tool
        End Sub
        Public ReadOnly Property Tool As ToolBase
    End Class
    Public Class BeforeToolDropdownEventArgs
        Inherits CancelEventArgs
        Public Sub New(tool As ToolBase)
            Me.Tool = tool
        End Sub
        Public ReadOnly Property Tool As ToolBase
    End Class

    Public Class ButtonToolUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, isHotTracked As Boolean, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
            Me.IsHotTracked = isHotTracked
        End Sub
        Public ReadOnly Property IsHotTracked As Boolean
    End Class
    Public Class ToolSeparatorUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class PopupMenuControlUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class PopupMenuItemAreaUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class PopupMenuSideStripUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class PopupMenuItemUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class PopupMenuSeparatorItemUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class CheckMarkUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class CheckMarkImageUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class ArrowUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class

    ''' <summary>A strip along one side of a container where the manager docks its toolbars.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Control
        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub
        Private iManager As UltraToolbarsManager, iPosition As DockedPosition
        ''' <summary>The side of the container the area docks on.</summary>
        Public Property DockedPosition As DockedPosition
            Get
                Return iPosition
            End Get
            Set(value As DockedPosition)
                iPosition = value
                If value <> DockedPosition.Floating Then Dock = CType([Enum].Parse(GetType(DockStyle), value.ToString), DockStyle)
            End Set
        End Property
        Public Property UseAppStyling As Boolean = True
        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return iManager
            End Get
            Set(value As UltraToolbarsManager)
                iManager?.DockAreas.Remove(Me)
                iManager = value
                If value IsNot Nothing Then value.DockAreas.Add(Me) : value.RefreshToolbars()
            End Set
        End Property
        ''' <summary>Shows the given strips, first toolbar row outermost, and sizes the area to them.</summary>
        Friend Sub ShowStrips(strips As List(Of ToolStrip))
            Dim old = Controls.OfType(Of ToolStrip).ToList
            SuspendLayout()
            Controls.Clear()
            For Each s In old
                s.Dispose()
            Next
            Dim vertical = DockedPosition = DockedPosition.Left OrElse DockedPosition = DockedPosition.Right
            For i = strips.Count - 1 To 0 Step -1
                strips(i).Dock = If(vertical, DockStyle.Left, DockStyle.Top)
                If vertical Then strips(i).LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
                Controls.Add(strips(i))
            Next
            ResumeLayout(True)
            Dim extent = If(vertical, strips.Sum(Function(s) s.PreferredSize.Width), strips.Sum(Function(s) s.PreferredSize.Height))
            If vertical Then Width = extent Else Height = extent
        End Sub
    End Class

    ''' <summary>Paints tool strips with the manager's appearances, handing the named elements to its draw filter.</summary>
    Friend Class ToolbarRenderer
        Inherits ToolStripProfessionalRenderer
        Private ReadOnly m As UltraToolbarsManager
        Public Sub New(manager As UltraToolbarsManager)
            m = manager
            RoundedEdges = False
        End Sub
        Private Shared Function ToolOf(item As ToolStripItem) As ToolBase
            Return TryCast(item?.Tag, ToolBase)
        End Function
        Private Function ItemData(item As ToolStripItem) As AppearanceData
            Dim tool = ToolOf(item)
            Dim onMenu = item.IsOnDropDown
            Dim s As Appearance = If(onMenu, m.MenuSettings.ToolAppearance, m.ToolbarSettings.ToolAppearance)
            Dim state As Appearance = Nothing
            If item.Pressed Then
                state = If(onMenu, m.MenuSettings.PressedAppearance, m.ToolbarSettings.PressedAppearance)
            ElseIf item.Selected Then
                state = If(onMenu, m.MenuSettings.HotTrackAppearance, m.ToolbarSettings.HotTrackAppearance)
            End If
            Return AppearanceData.From(s, tool?.SharedProps.AppearancesSmall.Appearance, state)
        End Function
        Private Shared Function Hot(item As ToolStripItem) As Boolean
            Return item.Selected OrElse item.Pressed OrElse (TypeOf item Is ToolStripButton AndAlso DirectCast(item, ToolStripButton).Checked)
        End Function
        Private Sub PaintItem(g As Graphics, item As ToolStripItem)
            Dim rect As New Rectangle(Point.Empty, item.Size)
            Dim tool = ToolOf(item)
            Dim data = ItemData(item)
            Dim hotNow = Hot(item) AndAlso item.Enabled
            Dim el As UIElement
            If item.IsOnDropDown Then
                el = New PopupMenuItemUIElement(Nothing, rect, tool, m)
            ElseIf TypeOf tool Is ButtonTool OrElse TypeOf tool Is StateButtonTool Then
                el = New ButtonToolUIElement(Nothing, rect, item.Selected, tool, m)
            Else
                el = New UIElement(Nothing, rect, tool, m)
            End If
            el.Paint(g, m.DrawFilter, data, If(hotNow, UIElementBorderStyle.Solid, UIElementBorderStyle.None), paintBack:=hotNow OrElse TypeOf tool Is LabelTool)
        End Sub
        Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
            If TypeOf e.ToolStrip Is ToolStripDropDown Then
                Dim data = AppearanceData.From(m.MenuSettings.Appearance)
                If data.BackColor.IsEmpty Then data.BackColor = SystemColors.Menu
                If data.BorderColor.IsEmpty Then data.BorderColor = SystemColors.ControlDark
                Dim el As New PopupMenuControlUIElement(Nothing, New Rectangle(Point.Empty, e.ToolStrip.Size), m)
                el.Paint(e.Graphics, m.DrawFilter, data, UIElementBorderStyle.Solid)
            Else
                Dim data = AppearanceData.From(m.Appearance, m.ToolbarSettings.Appearance)
                If data.BackColor.IsEmpty Then MyBase.OnRenderToolStripBackground(e) : Return
                Dim p As New UIElementDrawParams(Nothing, e.Graphics, data, Nothing)
                p.DrawBackColor(New Rectangle(Point.Empty, e.ToolStrip.Size))
            End If
        End Sub
        Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
            ' The popup border is painted with its control element; docked toolbars have none.
        End Sub
        Protected Overrides Sub OnRenderImageMargin(e As ToolStripRenderEventArgs)
            Dim data = AppearanceData.From(m.MenuSettings.Appearance, m.MenuSettings.IconAreaAppearance)
            Dim el As New PopupMenuItemAreaUIElement(Nothing, e.AffectedBounds, m)
            el.Paint(e.Graphics, m.DrawFilter, data)
        End Sub
        Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
            PaintItem(e.Graphics, e.Item)
        End Sub
        Protected Overrides Sub OnRenderDropDownButtonBackground(e As ToolStripItemRenderEventArgs)
            PaintItem(e.Graphics, e.Item)
        End Sub
        Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
            PaintItem(e.Graphics, e.Item)
        End Sub
        Protected Overrides Sub OnRenderLabelBackground(e As ToolStripItemRenderEventArgs)
            PaintItem(e.Graphics, e.Item)
        End Sub
        Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
            Dim data = ItemData(e.Item)
            If Not data.ForeColor.IsEmpty AndAlso e.Item.Enabled Then e.TextColor = data.ForeColor
            MyBase.OnRenderItemText(e)
        End Sub
        Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
            Dim rect As New Rectangle(Point.Empty, e.Item.Size)
            Dim el As UIElement
            Dim data As AppearanceData
            If e.Vertical OrElse Not e.Item.IsOnDropDown Then
                el = New ToolSeparatorUIElement(Nothing, rect, m)
                data = AppearanceData.From(m.ToolbarSettings.ToolAppearance)
            Else
                el = New PopupMenuSeparatorItemUIElement(Nothing, rect, m)
                data = AppearanceData.From(m.MenuSettings.ToolAppearance)
            End If
            el.Paint(e.Graphics, m.DrawFilter, data, back:=Sub(p)
                                                                Dim c = If(p.AppearanceData.BackColorDisabled2.IsEmpty, SystemColors.ControlDark, p.AppearanceData.BackColorDisabled2)
                                                                Using pen As New Pen(c)
                                                                    If e.Vertical OrElse Not e.Item.IsOnDropDown Then
                                                                        p.Graphics.DrawLine(pen, rect.Width \ 2, 3, rect.Width \ 2, rect.Height - 4)
                                                                    Else
                                                                        p.Graphics.DrawLine(pen, 28, rect.Height \ 2, rect.Width - 2, rect.Height \ 2)
                                                                    End If
                                                                End Using
                                                            End Sub)
        End Sub
        Protected Overrides Sub OnRenderItemCheck(e As ToolStripItemImageRenderEventArgs)
            Dim tool = ToolOf(e.Item)
            Dim mark As New CheckMarkUIElement(Nothing, e.ImageRectangle, tool, m)
            mark.Paint(e.Graphics, m.DrawFilter, AppearanceData.From(m.MenuSettings.ToolAppearance), UIElementBorderStyle.Solid, paintBack:=False)
            Dim img As New CheckMarkImageUIElement(mark, e.ImageRectangle, tool, m)
            img.Paint(e.Graphics, m.DrawFilter, New AppearanceData With {.Image = e.Image}, paintBack:=False)
        End Sub
        Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)
            Dim el As New ArrowUIElement(Nothing, e.ArrowRectangle, ToolOf(e.Item), m)
            el.Paint(e.Graphics, m.DrawFilter, New AppearanceData, paintBack:=False, image:=Sub(p) MyBase.OnRenderArrow(e))
        End Sub
    End Class

    ''' <summary>
    ''' Holds the tools and toolbars of a form, shows the toolbars in the form's dock areas and the
    ''' popup menu tools as context menus, and raises ToolClick when a tool is clicked.
    ''' </summary>
    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
            Tools = New ToolsCollection(Me)
            Toolbars = New UltraToolbarsCollection(Me)
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            container?.Add(Me)
        End Sub

        Public Event ToolClick As EventHandler(Of ToolClickEventArgs)
        Public Event BeforeToolDropdown As EventHandler(Of BeforeToolDropdownEventArgs)
        Public Event AfterToolDropdown As EventHandler(Of ToolDropdownEventArgs)
        Public Event AfterToolCloseup As EventHandler(Of ToolDropdownEventArgs)
        Public Event PropertyChanged As EventHandler(Of PropertyChangedEventArgs)

        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Toolbars As UltraToolbarsCollection
        Public ReadOnly Property ToolbarSettings As New ToolbarSettings
        Public ReadOnly Property MenuSettings As New MenuSettings
        Public Property Appearance As New Appearance
        Public Property DockAreaAppearance As New Appearance
        Public Property DrawFilter As IUIElementDrawFilter
        ''' <summary>
        ''' Style, UseOsThemes, UseFlatMode, ShowMenuShadows, RightAlignedMenus, ShowFullMenusDelay
        ''' and ShowQuickCustomizeButton are kept but never read in this stub, so every style looks
        ''' and behaves the same; in Infragistics they change the look and behaviour of the toolbars
        ''' and menus.
        ''' </summary>
        Public Property Style As ToolbarStyle
        Public Property UseOsThemes As DefaultableBoolean
        Public Property UseAppStyling As Boolean = True
        Public Property UseFlatMode As DefaultableBoolean
        Public Property ShowMenuShadows As DefaultableBoolean
        Public Property RightAlignedMenus As DefaultableBoolean
        Public Property ShowFullMenusDelay As Integer
        Public Property ShowQuickCustomizeButton As Boolean = True
        Public Property DesignerFlags As Integer
        Public Property DockWithinContainerBaseType As Type
        Friend ReadOnly DockAreas As New List(Of UltraToolbarsDockArea)
        Private initializing As Boolean
        Private iVisible As Boolean = True
        Private iContainer As Control

        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value
                RefreshToolbars()
            End Set
        End Property
        ''' <summary>The form or control whose dock areas show the toolbars.</summary>
        Public Property DockWithinContainer As Control
            Get
                Return iContainer
            End Get
            Set(value As Control)
                iContainer = value
                ' This stub raises PropertyChanged only when DockWithinContainer is set;
                ' Infragistics also raises it when its other properties and settings objects
                ' change.
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(New Infragistics.Shared.PropChangeInfo(PropertyIds.DockWithinContainer)))
                RefreshToolbars()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnEndInit()
        End Sub
        Protected Overridable Sub OnEndInit()
            initializing = False
            RebuildToolbars()
        End Sub

        Protected Overridable Sub OnToolClick(e As ToolClickEventArgs)
            RaiseEvent ToolClick(Me, e)
        End Sub

        Private refreshPending As Boolean
        ''' <summary>Rebuilds the toolbars once the changes in hand are done (when the application is next idle).</summary>
        Friend Sub RefreshToolbars()
            If initializing OrElse refreshPending Then Return
            refreshPending = True
            AddHandler Application.Idle, AddressOf OnIdle
        End Sub
        Private Sub OnIdle(sender As Object, e As EventArgs)
            RemoveHandler Application.Idle, AddressOf OnIdle
            refreshPending = False
            If Not initializing Then RebuildToolbars()
        End Sub
        ''' <summary>Rebuilds the strips of every dock area from the toolbars as they are now.</summary>
        Friend Sub RebuildToolbars()
            ' At design time this stub builds no strips, while Infragistics shows the toolbars on
            ' the designer surface.
            If DesignMode Then Return
            Dim areas = DockAreas.ToList
            Dim needed = Toolbars.Where(Function(t) t.Visible).Select(Function(t) t.DockedPosition).Distinct
            For Each pos In needed
                ' A toolbar docked as Floating gets no dock area, so this stub never shows it;
                ' Infragistics shows it in a floating window of its own.
                If Not areas.Any(Function(a) a.DockedPosition = pos) AndAlso iContainer IsNot Nothing AndAlso pos <> DockedPosition.Floating Then
                    Dim a As New UltraToolbarsDockArea With {.DockedPosition = pos}
                    iContainer.Controls.Add(a)
                    a.ToolbarsManager = Me
                    areas.Add(a)
                End If
            Next
            For Each area In areas
                Dim strips As New List(Of ToolStrip)
                If iVisible Then
                    For Each bar In Toolbars.Where(Function(t) t.Visible AndAlso t.DockedPosition = area.DockedPosition).OrderBy(Function(t) t.DockedRow).ThenBy(Function(t) t.DockedColumn)
                        strips.Add(CreateStrip(bar))
                    Next
                End If
                If Not DockAreaAppearance.BackColor.IsEmpty Then area.BackColor = DockAreaAppearance.BackColor
                area.ShowStrips(strips)
            Next
        End Sub

        Private Function CreateStrip(bar As UltraToolbar) As ToolStrip
            Dim s As ToolStrip = If(bar.IsMainMenuBar, New MenuStrip, New ToolStrip)
            s.Renderer = New ToolbarRenderer(Me)
            s.GripStyle = If(ToolbarSettings.GrabHandleStyle = GrabHandleStyle.None, ToolStripGripStyle.Hidden, ToolStripGripStyle.Visible)
            s.Padding = New Padding(ToolbarSettings.PaddingLeft, ToolbarSettings.PaddingTop, ToolbarSettings.PaddingRight, ToolbarSettings.PaddingBottom)
            s.Text = bar.Text
            Appearance.ApplyTo(s)
            ToolbarSettings.Appearance.ApplyTo(s)
            FillItems(s.Items, bar.NonInheritedTools, False)
            Return s
        End Function

        Private Sub FillItems(items As ToolStripItemCollection, tools As ToolsCollection, onMenu As Boolean)
            For Each tool In tools
                If tool.InstanceProps.IsFirstInGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator)
                items.Add(CreateItem(tool, onMenu))
            Next
        End Sub

        Private Function CreateItem(tool As ToolBase, onMenu As Boolean) As ToolStripItem
            Dim sp = tool.SharedProps
            Dim item As ToolStripItem
            Dim popup = TryCast(tool, PopupMenuTool)
            If popup IsNot Nothing Then
                Dim dd As ToolStripDropDownItem = If(onMenu, New ToolStripMenuItem, New ToolStripDropDownButton)
                dd.DropDown = CreateDropDown(popup)
                item = dd
            ElseIf TypeOf tool Is LabelTool Then
                item = New ToolStripLabel
            ElseIf TypeOf tool Is ControlContainerTool AndAlso DirectCast(tool, ControlContainerTool).Control IsNot Nothing Then
                item = New ToolStripControlHost(DirectCast(tool, ControlContainerTool).Control)
            ElseIf onMenu Then
                Dim mi As New ToolStripMenuItem
                ' The shortcut is set only on a menu item, and a menu's items are built only when
                ' the menu opens, so here a shortcut does nothing until its menu has been opened.
                ' Infragistics handles a tool's shortcut through the manager, whether or not a
                ' menu showing the tool is open.
                If sp.Shortcut <> Shortcut.None Then mi.ShortcutKeys = CType(sp.Shortcut, Keys)
                If TypeOf tool Is StateButtonTool Then mi.Checked = DirectCast(tool, StateButtonTool).Checked
                item = mi
            Else
                Dim b As New ToolStripButton
                If TypeOf tool Is StateButtonTool Then b.Checked = DirectCast(tool, StateButtonTool).Checked
                item = b
            End If
            item.Tag = tool
            item.Text = sp.Caption
            item.Image = sp.AppearancesSmall.Appearance.ImageValue
            item.Visible = sp.Visible
            item.Enabled = sp.Enabled
            item.ToolTipText = sp.Caption
            If tool.InstanceProps.Width > 0 Then item.AutoSize = False : item.Width = tool.InstanceProps.Width
            Select Case sp.DisplayStyle
                Case ToolDisplayStyle.ImageOnly
                    item.DisplayStyle = ToolStripItemDisplayStyle.Image
                Case ToolDisplayStyle.TextOnlyAlways
                    item.DisplayStyle = ToolStripItemDisplayStyle.Text
                Case ToolDisplayStyle.ImageOnlyOnToolbars
                    item.DisplayStyle = If(onMenu OrElse item.Image Is Nothing, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
                Case Else
                    item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            End Select
            If popup Is Nothing AndAlso Not TypeOf tool Is LabelTool Then
                AddHandler item.Click, Sub(s, e)
                                           Dim st = TryCast(tool, StateButtonTool)
                                           If st IsNot Nothing Then st.Checked = Not st.Checked
                                           OnToolClick(New ToolClickEventArgs(tool))
                                       End Sub
            End If
            Return item
        End Function

        ''' <summary>A drop-down that fills itself with the menu's tools each time it opens.</summary>
        Private Function CreateDropDown(popup As PopupMenuTool, Optional asContextMenu As Boolean = False) As ToolStripDropDownMenu
            Dim dd As ToolStripDropDownMenu = If(asContextMenu, New ContextMenuStrip, New ToolStripDropDownMenu)
            dd.Renderer = New ToolbarRenderer(Me)
            dd.Items.Add(New ToolStripSeparator)  ' lets the menu open; replaced on opening
            AddHandler dd.Opening, Sub(s, e)
                                       Dim be As New BeforeToolDropdownEventArgs(popup)
                                       RaiseEvent BeforeToolDropdown(Me, be)
                                       If be.Cancel Then e.Cancel = True : Return
                                       dd.Items.Clear()
                                       FillItems(dd.Items, popup.Tools, True)
                                       MenuSettings.Appearance.ApplyTo(dd)
                                       dd.PerformLayout()  ' sizes the menu to the items just added, shortcuts included
                                       e.Cancel = dd.Items.Count = 0
                                   End Sub
            AddHandler dd.Opened, Sub(s, e) RaiseEvent AfterToolDropdown(Me, New ToolDropdownEventArgs(popup))
            AddHandler dd.Closed, Sub(s, e) RaiseEvent AfterToolCloseup(Me, New ToolDropdownEventArgs(popup))
            Return dd
        End Function

        Private Function PopupFor(key As String) As PopupMenuTool
            Dim p = TryCast(Tools.Find(key), PopupMenuTool)
            If p Is Nothing Then Throw New ArgumentException("No popup menu tool has the key '" & key & "'.")
            Return p
        End Function
        Public Sub ShowPopup(key As String)
            ShowPopup(key, Cursor.Position, Nothing)
        End Sub
        Public Sub ShowPopup(key As String, owner As Control)
            ShowPopup(key, Cursor.Position, owner)
        End Sub
        Public Sub ShowPopup(key As String, owner As Control, screenPoint As Point)
            ShowPopup(key, screenPoint, owner)
        End Sub
        Public Sub ShowPopup(key As String, screenPoint As Point)
            ShowPopup(key, screenPoint, Nothing)
        End Sub
        ''' <summary>Shows the popup menu tool with this key at a screen point.</summary>
        Public Sub ShowPopup(key As String, screenPoint As Point, owner As Control)
            Dim popup = PopupFor(key)
            Dim dd = CreateDropDown(popup, True)
            dd.Items.Clear()
            FillItems(dd.Items, popup.Tools, True)  ' sized before it is placed, so it opens on the screen
            AddHandler dd.Closed, Sub(s, e) dd.BeginInvoke(New Action(AddressOf dd.Dispose))
            dd.Show(screenPoint)
        End Sub
        ''' <summary>Makes a right click on the control show the popup menu tool with this key.</summary>
        Public Sub SetContextMenuUltra(control As Control, key As String)
            Dim cms As New ContextMenuStrip
            AddHandler cms.Opening, Sub(s, e)
                                        ' A null key still installs a strip here, and opening it
                                        ' then throws from PopupFor; in Infragistics, a null key
                                        ' removes the popup menu from the control.
                                        e.Cancel = True
                                        ShowPopup(key, Cursor.Position, control)
                                    End Sub
            control.ContextMenuStrip = cms
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                For Each a In DockAreas.ToList
                    a.ToolbarsManager = Nothing
                Next
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
