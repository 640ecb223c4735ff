' Draws a fixed-size image button for a main panel, choosing the base, hover or pressed bitmap
' from mouse and popup state, then layering a selection strip, an optional badge and gray shortcut
' text on top. Mouse handlers and property setters only change fields and call Invalidate, so all
' drawing happens in Paint from the current state. Pressing the button opens a popup from the
' owner list's toolbar when ContextMenuKey names an existing tool. A click raises ClickButton only
' when ContextMenuKey is empty. Visibility is also gated by licence level through
' ILicenceDependent.
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinToolbars
Imports System.Drawing.Text

Public Class IMDIFormMainPanelButton
    Inherits System.Windows.Forms.Control
    Implements ILicenceDependent

#Region " Variables & Structures "

    Public Enum ButtonState
        base = 1
        hover = 2
        pressed = 3
    End Enum

#Region " Events "

    ''' <summary>
    ''' Refers to a style-change source shared through IMDIStyle.StyleControlEvents, so every style
    ''' change repaints this button with the current style images.
    ''' </summary>
    WithEvents StyleControlEvents As IMDIStyle.StyleControl = IMDIStyle.StyleControlEvents
    Private Sub StyleControlEvents_StyleChanged() Handles StyleControlEvents.StyleChanged
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Setting a WithEvents field to Nothing detaches its StyleChanged handler, so the shared style
    ''' source stops calling into this disposed button.
    ''' </summary>
    Private Sub MeDisposed() Handles Me.Disposed
        StyleControlEvents = Nothing
    End Sub

#End Region
#End Region

#Region " Delegates & Events "

    ''' <summary>
    ''' The button passes itself as the argument, so a single handler can serve many buttons and
    ''' tell them apart, for example by ButtonKey.
    ''' </summary>
    Public Delegate Sub ClickButtonEventHandler(ByVal Btn As IMDIFormMainPanelButton)
    Public Event ClickButton As ClickButtonEventHandler

#End Region

#Region " Properties "

#Region " Essentials "

    ''' <summary>
    ''' Paint draws whichever of these three images matches the state, at the top-left corner and
    ''' unscaled, with no null check. All three therefore need to be assigned before the button is
    ''' first painted, and they should match the control size.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Friend Property Image As Image = Nothing
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Friend Property ImageHover As Image = Nothing
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Friend Property ImagePressed As Image = Nothing

    ''' <summary>
    ''' Within this class these two only change the gray text painted in the top-left corner. With
    ''' ShortcutControl set, a prefix is added to the key name.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property Shortcut As Keys = Keys.None
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property ShortcutControl As Boolean = False

    ''' <summary>
    ''' A non-empty ContextMenuKey suppresses ClickButton even when the owner's toolbar has no tool
    ''' with that key. In that case a click does nothing.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property ButtonKey As String = ""
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property ContextMenuKey As String = ""


    ''' <summary>
    ''' Any non-empty value shows a badge in the top-right area with this text centered on it. An
    ''' empty string hides the badge.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property IndicatorValue As String
        Get
            Return iIndicatorValue
        End Get
        Set(ByVal value As String)
            iIndicatorValue = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Chooses the background bitmap of the badge; only these two values draw a background.
    ''' </summary>
    Public Enum IndicatorTypes
        gray
        red
    End Enum
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property IndicatorType() As IndicatorTypes
        Get
            Return iIndicatorType
        End Get
        Set(ByVal value As IndicatorTypes)
            iIndicatorType = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' These defaults mean a new button shows no badge, and the gray background once a value is
    ''' set.
    ''' </summary>
    Dim iIndicatorValue As String = ""
    Dim iIndicatorType As IndicatorTypes = IndicatorTypes.gray

#End Region

#Region " Buttons "

    ''' <summary>
    ''' The mouse handlers keep these flags, and Paint reads them. Pressed outranks hovered, so a
    ''' hovered, pressed button draws ImagePressed.
    ''' </summary>
    Private Property IsPressed As Boolean = False
    Private Property IsHovered As Boolean = False

#End Region

#Region " Main & Sub Buttons "

    ''' <summary>
    ''' Only the selected and selecting values draw a strip in Paint; any other value draws none.
    ''' </summary>
    Private Property iSelectionState As ButtonSelectionStates = ButtonSelectionStates._base
    ''' <summary>
    ''' Supplies the toolbar whose popup tools are opened on mouse down. It may be Nothing, in which
    ''' case no popup is ever shown.
    ''' </summary>
    Dim WithEvents Owner As IMDIFormMainPanelButtonList = Nothing
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property Selected As ButtonSelectionStates
        Get
            Return iSelectionState
        End Get
        Set(ByVal value As ButtonSelectionStates)
            iSelectionState = value
            Me.Invalidate()
        End Set
    End Property

#End Region

#End Region


#Region " Constructor "

    ''' <summary>
    ''' Double buffering together with AllPaintingInWmPaint lets the full image stack be painted in
    ''' one pass without flicker.
    ''' </summary>
    Public Sub New(ByVal Owner As IMDIFormMainPanelButtonList, ByVal DropDown As Boolean)

        'Init Components
        Me.Owner = Owner

        'Set styles
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        ' A drop-down button gets extra width: DropDown True gives 78 x 65, False gives 65 x 65.
        ' The state images are drawn unscaled, so they should fit these sizes.
        If DropDown Then
            Me.Width = 78
        Else
            Me.Width = 65
        End If

        Me.Height = 65
    End Sub

#End Region

#Region " Functions & Subs "

#Region " Handlers "

    ''' <summary>
    ''' Marks the button pressed first. A popup is shown only when the owner, its toolbar and a tool
    ''' keyed by ContextMenuKey all exist; each check guards the next dereference.
    ''' </summary>
    Private Sub CaptionButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Me.IsPressed = True
        Me.Invalidate()

        If Me.Owner IsNot Nothing Then
            If Me.Owner.Toolbar IsNot Nothing Then
                If Me.Owner.Toolbar.Tools.Exists(Me.ContextMenuKey) Then

                    'Popup
                    Dim Location As Point = New Point(Me.PointToScreen(New Point(0, Me.Height)))
                    ' The popup opens at the button's bottom-left corner in screen coordinates.
                    ' For example, a button at screen (100, 40) with height 65 puts the popup at
                    ' (100, 105).
                    Me.Owner.Toolbar.ShowPopup(Me.ContextMenuKey, Location)
                    ' Keeps the button drawn pressed while the popup is open, even after MouseUp
                    ' clears IsPressed.
                    Me.IsMenuOpen = True

                    ' A subscription is added for each popup that opens. AfterToolCloseup removes
                    ' it again on the first closeup, so open and close stay paired.
                    AddHandler Me.Owner.Toolbar.AfterToolCloseup, AddressOf Me.AfterToolCloseup
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' In Paint this flag outranks both hover and pressed state.
    ''' </summary>
    Private IsMenuOpen As Boolean = False
    ''' <summary>
    ''' Clears the open flag, repaints the button back to its hover or base image, and unsubscribes
    ''' itself from the owner's toolbar.
    ''' </summary>
    Private Sub AfterToolCloseup(ByVal sender As System.Object, ByVal e As ToolDropdownEventArgs)
        Me.IsMenuOpen = False
        Me.Invalidate()
        RemoveHandler Me.Owner.Toolbar.AfterToolCloseup, AddressOf Me.AfterToolCloseup
    End Sub
    ''' <summary>
    ''' Clears only the pressed flag. While a popup is open, IsMenuOpen keeps the pressed image.
    ''' </summary>
    Private Sub CaptionButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.IsPressed = False
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Enter and leave only toggle the hover flag. The image change happens in the Paint that the
    ''' invalidate triggers.
    ''' </summary>
    Private Sub CaptionButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Me.IsHovered = True
        Me.Invalidate()
    End Sub
    Private Sub CaptionButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.IsHovered = False
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Layers are painted in a fixed order, each over the previous one: the state image, the
    ''' selection strip on the bottom edge, the badge, then the shortcut text.
    ''' </summary>
    Private Sub CaptionButton_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Priority is: popup open gives pressed; otherwise pressed gives pressed; otherwise
        ' hovered gives hover; otherwise base.
        If Not Me.IsMenuOpen Then
            If Not Me.IsHovered Then
                If Not Me.IsPressed Then
                    e.Graphics.DrawImageUnscaled(Me.Image, 0, 0)
                Else
                    e.Graphics.DrawImageUnscaled(Me.ImagePressed, 0, 0)
                End If
            Else
                If Not Me.IsPressed Then
                    e.Graphics.DrawImageUnscaled(Me.ImageHover, 0, 0)
                Else
                    e.Graphics.DrawImageUnscaled(Me.ImagePressed, 0, 0)
                End If
            End If
        Else
            e.Graphics.DrawImageUnscaled(Me.ImagePressed, 0, 0)
        End If

        'Selection Indicator
        Select Case iSelectionState
            Case ButtonSelectionStates.selected
                ' The strip sits on the bottom edge at y = Height - bmp.Height. For example, a
                ' 4-pixel strip on a 65-high button starts at y 61. The Using disposes the bitmap
                ' after drawing.
                Using bmp As Bitmap = IMDIStyle.ImageMainButtonActiveStrip
                    e.Graphics.DrawImageUnscaled(bmp, 0, Me.Height - bmp.Height, Me.Width, bmp.Height)
                End Using
            Case ButtonSelectionStates.selecting
                ' A resource bitmap from My.Resources is a fresh instance on each access, so
                ' disposing it here leaves the resource usable for the next paint.
                Using bmp As Bitmap = My.Resources.strip_selected_gray
                    e.Graphics.DrawImageUnscaled(bmp, 0, Me.Height - bmp.Height, Me.Width, bmp.Height)
                End Using
        End Select

        ' The badge background is stretched to 27 x 15 at (34, 5) whatever the bitmap size. The
        ' text rectangle starts at x 35, one pixel further right.
        If Me.IndicatorValue.Length > 0 Then
            'Get Indicator Image
            Select Case Me.IndicatorType
                Case IndicatorTypes.red
                    Using bmp As Bitmap = My.Resources.main_button_indicator_bg
                        e.Graphics.DrawImage(bmp, 34, 5, 27, 15)
                    End Using
                Case IndicatorTypes.gray
                    Using bmp As Bitmap = My.Resources.main_button_indicator_bg_gray
                        e.Graphics.DrawImage(bmp, 34, 5, 27, 15)
                    End Using
            End Select

            'Define Rendering Props
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

            ' A new font is created for each paint, and the Using disposes it when the badge text
            ' is done.
            Using Font As Font = Me.GetMenuFont
                Dim Shortcut As String = Me.Shortcut.ToString
                If Me.ShortcutControl Then Shortcut = "Ctrl+" & Me.Shortcut.ToString
                ' With center flags the value is centered inside 27 x 15 pixels, so only a few
                ' characters fit at this font size.
                TextRenderer.DrawText(e.Graphics, Me.IndicatorValue, Font, New Rectangle(35, 5, 27, 15), Color.White, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
        End If

        'Define Rendering Props
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' These rendering settings are applied before the shortcut text, so they also hold when no
        ' badge was drawn.
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        ' Shortcut text is drawn only when a key is set. With ShortcutControl the text gets
        ' a prefix, for example Keys.F5 becomes "Ctrl+F5".
        If Not Me.Shortcut = Keys.None Then
            Using Font As Font = Me.GetMenuFont
                Dim Shortcut As String = Me.Shortcut.ToString
                If Me.ShortcutControl Then Shortcut = "Ctrl+" & Me.Shortcut.ToString
                TextRenderer.DrawText(e.Graphics, Shortcut, Font, RGShortcut, Color.Gray, GetMenuFlags)
            End Using
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Shortcut text area: 40 x 15 pixels at the top-left corner, with text vertically centered by
    ''' GetMenuFlags.
    ''' </summary>
    Private ReadOnly Property RGShortcut() As Rectangle
        Get
            Return New Rectangle(2, 0, 40, 15)
        End Get
    End Property
    ''' <summary>
    ''' Returns a new 7-point Tahoma font on each call; the caller owns it and must dispose it, as
    ''' both Using blocks in Paint do.
    ''' </summary>
    Private Function GetMenuFont() As Font
        Dim FS As FontStyle = FontStyle.Regular
        Return New Font("Tahoma", 7, FS, GraphicsUnit.Point)
    End Function
    Private Function GetMenuFlags() As TextFormatFlags
        Return TextFormatFlags.VerticalCenter
    End Function

#Region " Other "

    ''' <summary>
    ''' When ContextMenuKey is set, the popup opened on mouse down takes the place of this event.
    ''' </summary>
    Private Sub MainPanelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If Me.ContextMenuKey.Length = 0 Then RaiseEvent ClickButton(Me)
    End Sub

#End Region

#End Region

#Region " ILicenceDependent "

    ''' <summary>
    ''' Minimum licence level needed to show the button. It is checked only while LicencesAllowed is
    ''' empty, and Undefined means no requirement.
    ''' </summary>
    <Browsable(False)> Public Property LicenceLevel As LicenceLevels = LicenceLevels.Undefined
    ''' <summary>
    ''' When non-empty, this list replaces the LicenceLevel check. The button is visible only if the
    ''' session level is in the list, or the list contains Undefined.
    ''' </summary>
    <Browsable(False)> Public Property LicencesAllowed As New List(Of LicenceLevels)

    ''' <summary>
    ''' Runs only once the control is created, and it can only hide the button, never show it. For
    ''' example, with allowed levels A and B and a session level C, the button is hidden. With an
    ''' empty list, a LicenceLevel above the session level also hides it.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            If Me.LicencesAllowed.Count > 0 Then
                'Wenn nicht das eigentliche Modul, sowie die Vollversion, temporär, deaktivieren
                If Not Me.LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not Me.LicencesAllowed.Contains(LicenceLevels.Undefined) Then Me.Visible = False
            Else
                'Hier können bei Session.Info.Licence.LicenceLevel Fehler, wegen zirkulären Zugriff, auftreten!
                If Not Me.LicenceLevel = LicenceLevels.Undefined And Me.LicenceLevel > Session.Info.Licence.LicenceLevel Then Me.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A set of True is honored only when the licence rule permits; False is always honored. Design
    ''' mode skips the check, so the designer never needs a session. Because this shadows the base
    ''' property, callers holding a plain Control reference set the base Visible directly and bypass
    ''' the check.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            If Me.DesignMode Then
                MyBase.Visible = value
            Else
                If Me.LicencesAllowed.Count > 0 Then
                    ' Same rule as ValidateLicenceLevel, written positively: a listed session
                    ' level or Undefined lets the requested value through.
                    If Me.LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or Me.LicencesAllowed.Contains(LicenceLevels.Undefined) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    ' With no list, a button shows when its level is Undefined or not above the
                    ' session level.
                    If Me.LicenceLevel = LicenceLevels.Undefined Or Me.LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                End If
            End If
        End Set
    End Property

#End Region

#Region " Properties "

    ''' <summary>
    ''' The properties below hide base members from the property grid and from designer
    ''' serialization, and simply pass through to the base. BackgroundImage and BackColor have no
    ''' setter, so they cannot be assigned through this type.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property BackgroundImage() As Image
        Get
            Return MyBase.BackgroundImage
        End Get
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Location() As Point
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As Point)
            MyBase.Location = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal value As String)
            MyBase.Name = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property TabIndex() As Integer
        Get
            Return MyBase.TabIndex
        End Get
        Set(ByVal value As Integer)
            MyBase.TabIndex = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Size() As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal value As Padding)
            MyBase.Padding = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property MinimumSize As Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MinimumSize = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property MaximumSize As Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MaximumSize = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Margin As Padding
        Get
            Return MyBase.Margin
        End Get
        Set(ByVal value As Padding)
            MyBase.Margin = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property ImeMode As System.Windows.Forms.ImeMode
        Get
            Return MyBase.ImeMode
        End Get
        Set(ByVal value As System.Windows.Forms.ImeMode)
            MyBase.ImeMode = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Dock() As DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As DockStyle)
            MyBase.Dock = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Cursor As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal value As System.Windows.Forms.Cursor)
            MyBase.Cursor = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property CausesValidation As Boolean
        Get
            Return MyBase.CausesValidation
        End Get
        Set(ByVal value As Boolean)
            MyBase.CausesValidation = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property Anchor() As AnchorStyles
        Get
            Return MyBase.Anchor
        End Get
        Set(ByVal value As AnchorStyles)
            MyBase.Anchor = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property AllowDrop() As Boolean
        Get
            Return MyBase.AllowDrop
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowDrop = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property AccessibleRole() As AccessibleRole
        Get
            Return MyBase.AccessibleRole
        End Get
        Set(ByVal value As AccessibleRole)
            MyBase.AccessibleRole = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property AccessibleName() As String
        Get
            Return MyBase.AccessibleName
        End Get
        Set(ByVal value As String)
            MyBase.AccessibleName = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property AccessibleDescription() As String
        Get
            Return MyBase.AccessibleDescription
        End Get
        Set(ByVal value As String)
            MyBase.AccessibleDescription = value
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property UseWaitCursor() As Boolean
        Get
            Return MyBase.UseWaitCursor
        End Get
        Set(ByVal value As Boolean)
            MyBase.UseWaitCursor = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns False only when the base value is RightToLeft.No. For example, No gives 0
    ''' = 0, which is True, then CInt gives -1 and Not -1 gives 0, so False. Yes or Inherit give
    ''' True. The setter maps True to Yes and False to No.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property RightToLeft() As Boolean
        Get
            Return Not CInt(MyBase.RightToLeft = 0)
        End Get
        Set(ByVal value As Boolean)
            MyBase.RightToLeft = If(value, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        End Set
    End Property
    ''' <summary>
    ''' This is typed as Object, but the setter casts, so assigning anything other than a
    ''' ContextMenuStrip or Nothing throws InvalidCastException.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property ContextMenuStrip As Object
        Get
            Return MyBase.ContextMenuStrip
        End Get
        Set(ByVal value As Object)
            MyBase.ContextMenuStrip = DirectCast(value, ContextMenuStrip)
        End Set
    End Property
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows Property BackgroundImageLayout() As ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property
#End Region

End Class
