' Stands in for Infragistics WinForms (Infragistics.Win.Misc and the activity indicator and gauge):
' label, button, drop-down button, group box, panel with its client area, popup control container and
' activity indicator, each working as the standard WinForms control it is like.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.Misc
    ''' <summary>A label painting its text and image with its appearance; hot tracking swaps in HotTrackAppearance.</summary>
    Public Class UltraLabel
        Inherits UltraControlBase
        Private hot As Boolean
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            AddHandler HotTrackAppearance.Changed, Sub(s, e) Invalidate()
        End Sub
        Public Property BorderStyleOuter As UIElementBorderStyle
            Get
                Return BorderStyle
            End Get
            Set(value As UIElementBorderStyle)
                BorderStyle = value
            End Set
        End Property
        Public Property BorderStyleInner As UIElementBorderStyle
        Public Property InnerBorderPadding As Size
        Public Property UseHotTracking As DefaultableBoolean
        ''' <summary>Space between the border and the text, the same on both sides of each axis.</summary>
        Public Shadows Property Padding As Size
            Get
                Return New Size(MyBase.Padding.Left, MyBase.Padding.Top)
            End Get
            Set(value As Size)
                MyBase.Padding = New Padding(value.Width, value.Height, value.Width, value.Height)
                Invalidate()
            End Set
        End Property
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim s = TextRenderer.MeasureText(Text, Appearance.FontData.Apply(Font), New Size(If(Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom OrElse Dock = DockStyle.Fill, Math.Max(Width - MyBase.Padding.Horizontal - 2, 1), Integer.MaxValue), Integer.MaxValue), TextFormatFlags.WordBreak)
            Return New Size(s.Width + MyBase.Padding.Horizontal + 2 + 2 * InnerBorderPadding.Width, s.Height + MyBase.Padding.Vertical + 2 + 2 * InnerBorderPadding.Height)
        End Function
        Public ReadOnly Property HotTrackAppearance As New Appearance
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            hot = True : Invalidate()
        End Sub
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            hot = False : Invalidate()
        End Sub
        Friend Overrides Function CreateElements() As UIElement
            Dim root = MyBase.CreateElements()
            Dim r = ClientRectangle
            r = Rectangle.FromLTRB(r.Left + MyBase.Padding.Left, r.Top + MyBase.Padding.Top, r.Right - MyBase.Padding.Right, r.Bottom - MyBase.Padding.Bottom)
            r.Inflate(-1 - InnerBorderPadding.Width, -1 - InnerBorderPadding.Height)
            Dim t As New TextUIElement(root, r, Me) With {.WrapText = True}
            Return root
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim isHot = hot AndAlso UseHotTracking = DefaultableBoolean.True
            Dim data = If(isHot, AppearanceData.From(Appearance, HotTrackAppearance), AppearanceData.From(Appearance))
            If Not Enabled Then data.ForeColor = SystemColors.GrayText Else If data.ForeColor.IsEmpty Then data.ForeColor = ForeColor
            Dim root = ControlUIElement
            root.Paint(e.Graphics, DrawFilter, data, BorderStyleOuter, paintBack:=isHot)
            Dim p As New UIElementDrawParams(root, e.Graphics, data, Font)
            For Each el In root.Children
                el.Paint(e.Graphics, DrawFilter, data, BorderStyleInner, Text, Font, paintBack:=False)
            Next
        End Sub
    End Class

    ''' <summary>A push button taking its colours, font and image from its appearance.</summary>
    Public Class UltraButton
        Inherits Button
        Private WithEvents iAppearance As New Appearance
        Public Property Appearance As Appearance
            Get
                Return iAppearance
            End Get
            Set(value As Appearance)
                iAppearance = If(value, New Appearance)
                ApplyAppearance()
            End Set
        End Property
        Private Sub iAppearance_Changed(sender As Object, e As EventArgs) Handles iAppearance.Changed
            ApplyAppearance()
        End Sub
        Private Sub ApplyAppearance()
            iAppearance.ApplyTo(Me)
            If iAppearance.ImageValue IsNot Nothing Then Image = iAppearance.ImageValue
        End Sub
        Private iStyle As UIElementButtonStyle
        Public Property ButtonStyle As UIElementButtonStyle
            Get
                Return iStyle
            End Get
            Set(value As UIElementButtonStyle)
                iStyle = value
                FlatStyle = If(value = UIElementButtonStyle.Flat OrElse value = UIElementButtonStyle.FlatBorderless OrElse value = UIElementButtonStyle.Borderless, FlatStyle.Flat, FlatStyle.Standard)
                If FlatStyle = FlatStyle.Flat Then FlatAppearance.BorderSize = If(value = UIElementButtonStyle.Flat, 1, 0)
            End Set
        End Property
        ''' <summary>
        ''' Only stored here, and nothing reads it. In Infragistics, this property decides whether
        ''' the button draws with the operating system's theme.
        ''' </summary>
        Public Property UseOsThemes As DefaultableBoolean
        ''' <summary>
        ''' Nothing here reads this either. Infragistics applies application styling to the control
        ''' when it is true, which this stub never does.
        ''' </summary>
        Public Property UseAppStyling As Boolean = True
        Public Property UseFlatMode As DefaultableBoolean
    End Class

    ''' <summary>A button that opens its popup item (a control container or any control) below itself.</summary>
    Public Class UltraDropDownButton
        Inherits UltraButton
        Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
            MyBase.OnPaint(pevent)
            Dim r As New Rectangle(Width - 14, (Height - 6) \ 2, 8, 6)
            Using b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                pevent.Graphics.FillPolygon(b, {New Point(r.Left, r.Top), New Point(r.Right, r.Top), New Point(r.Left + 4, r.Bottom)})
            End Using
        End Sub
    End Class

    ''' <summary>A group box whose caption and colours come from its appearances.</summary>
    Public Class UltraGroupBox
        Inherits GroupBox
        Private WithEvents iAppearance As New Appearance
        Public Property Appearance As Appearance
            Get
                Return iAppearance
            End Get
            Set(value As Appearance)
                iAppearance = If(value, New Appearance)
                iAppearance.ApplyTo(Me)
            End Set
        End Property
        Private Sub iAppearance_Changed(sender As Object, e As EventArgs) Handles iAppearance.Changed
            iAppearance.ApplyTo(Me)
        End Sub
        ''' <summary>
        ''' This appearance is kept but never applied, so the caption takes only the colours and
        ''' font of Appearance. In Infragistics, HeaderAppearance styles the caption area.
        ''' </summary>
        Public Property HeaderAppearance As New Appearance
        ''' <summary>
        ''' Only stored here, unlike in Infragistics, where these two settings change how the group
        ''' box is drawn.
        ''' </summary>
        Public Property UseOsThemes As DefaultableBoolean
        Public Property UseAppStyling As Boolean = True
    End Class

    ''' <summary>A splitter resizing the docked control before it; RestoreExtent is the size it returns to.</summary>
    Public Class UltraSplitter
        Inherits Splitter
        Public Property RestoreExtent As Integer
        Public Property UseHotTracking As DefaultableBoolean
    End Class

    ''' <summary>The area of an UltraPanel that holds its controls.</summary>
    Public Class UltraPanelClientArea
        Inherits Panel
    End Class
    ''' <summary>A panel whose controls live in its ClientArea, inside the border it paints.</summary>
    Public Class UltraPanel
        Inherits UltraControlBase
        Public Sub New()
            ClientArea = New UltraPanelClientArea With {.Dock = DockStyle.Fill, .BackColor = Color.Transparent}
            Controls.Add(ClientArea)
        End Sub
        Public ReadOnly Property ClientArea As UltraPanelClientArea
        Public Property AutoScroll As Boolean
            Get
                Return ClientArea.AutoScroll
            End Get
            Set(value As Boolean)
                ClientArea.AutoScroll = value
            End Set
        End Property
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Padding = If(BorderStyle = UIElementBorderStyle.None OrElse BorderStyle = UIElementBorderStyle.Default, Padding.Empty, New Padding(1))
            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>Shows a control as a drop-down at a screen point.</summary>
    Public Class UltraPopupControlContainer
        Inherits Component
        Public Event Opening As CancelEventHandler
        Public Event Opened As EventHandler
        Public Event Closed As EventHandler
        Private host As ToolStripDropDown
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        Public Property PopupControl As Control
        Public Property UseAppStyling As Boolean = True
        ''' <summary>
        ''' Only stored, with no resize handle ever added to the drop-down. In Infragistics, this
        ''' setting shows a handle that lets the user resize the popup.
        ''' </summary>
        Public Property DropDownResizeHandleStyle As DropDownResizeHandleStyle
        Public ReadOnly Property DropDownResizeHandleAppearance As New Appearance
        Public Sub Show()
            Show(Cursor.Position)
        End Sub
        Public Sub Show(screenPoint As Point)
            If PopupControl Is Nothing Then Return
            Dim e As New CancelEventArgs
            RaiseEvent Opening(Me, e)
            If e.Cancel Then Return
            Close()
            host = New ToolStripDropDown With {.Padding = Padding.Empty, .AutoClose = True, .Font = PopupControl.Font}
            host.Items.Add(New ToolStripControlHost(PopupControl) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False, .Size = PopupControl.Size})
            Dim h = host
            AddHandler h.Closed, Sub(s, a)
                                     h.Items.Clear()
                                     RaiseEvent Closed(Me, EventArgs.Empty)
                                 End Sub
            h.Show(screenPoint)
            RaiseEvent Opened(Me, EventArgs.Empty)
        End Sub
        Public Sub Close()
            If host IsNot Nothing AndAlso host.Visible Then host.Close()
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso host IsNot Nothing Then
                host.Items.Clear()
                host.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraActivityIndicator
    ''' <summary>A marquee bar: a marker of MarqueeMarkerWidth runs across while started.</summary>
    Public Class UltraActivityIndicator
        Inherits UltraControlBase
        Private WithEvents timer As New Timer
        Private pos As Integer
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub
        Public Property AnimationSpeed As Integer = 50
        Public Property MarqueeMarkerWidth As Integer = 40
        Public Property MarqueeFillAppearance As New Appearance
        Public Sub Start()
            timer.Interval = Math.Max(AnimationSpeed, 10)
            timer.Start()
        End Sub
        Public Sub [Stop]()
            timer.Stop()
            pos = 0 : Invalidate()
        End Sub
        Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
            pos = (pos + 4) Mod Math.Max(Width + MarqueeMarkerWidth, 1)
            Invalidate()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not timer.Enabled Then Return
            Dim c = If(MarqueeFillAppearance.BackColor.IsEmpty, SystemColors.Highlight, MarqueeFillAppearance.BackColor)
            Using b As New SolidBrush(c)
                e.Graphics.FillRectangle(b, pos - MarqueeMarkerWidth, 0, MarqueeMarkerWidth, Height)
            End Using
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinGauge
    ''' <summary>Gauge control; the project only declares one, so it is a plain control.</summary>
    Public Class UltraGauge
        Inherits Control
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinGrid
    ''' <summary>Grid control; the project only tests for it when looking for a control to focus.</summary>
    Public Class UltraGrid
        Inherits DataGridView
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinDock
    ''' <summary>A control that docks in an area of a form; a higher priority docks first.</summary>
    Public Interface IDockingArea
        ReadOnly Property PriorityLevel As Integer
    End Interface
End Namespace

Namespace Infragistics.Win.UltraWinMaskedEdit
    Public Enum MaskMode
        Raw = 0 : IncludeLiterals = 1 : IncludePromptChars = 2 : IncludeBoth = 3
    End Enum
End Namespace
