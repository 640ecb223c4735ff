' A custom-painted single-line search box. It hosts a borderless Infragistics text editor inside a
' strip fixed at 28 pixels high, and Paint draws the background, the search button and an optional
' drop-down arrow from bitmap resources. Mouse handlers set pressed and hovered flags for the two
' painted areas and invalidate, so Paint shows the new state. Clicking the button, pressing Enter,
' using the clear button and, optionally, each key release all raise SearchClick. The arrow opens
' Ct, whose popup is the history list Lst; picking an entry copies its text into the editor and
' raises SearchClick, then OnHistorySelect.
<System.ComponentModel.DefaultEvent("SearchClick")>
Partial Public Class IFormSearchField
    Implements IKeyboardNavigationSupport

    ''' <summary>
    ''' Backing field of ViewDropDown. When true, the editor is narrowed and the arrow area is
    ''' painted and acts on clicks.
    ''' </summary>
    Dim iViewDropDown As Boolean = False

    Sub New()

        ' Double buffering with painting only in WM_PAINT avoids flicker, since the control
        ' repaints on every mouse move. Transparent back colour support is required because
        ' BackColor is set to Transparent below.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or _
                    ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.SupportsTransparentBackColor, True)

        ' Both size bounds pin the height at 28, as Layout does again, because the painted bitmaps
        ' and hit rectangles assume 28 pixels.
        Me.MinimumSize = New Size(30, 28)
        Me.MaximumSize = New Size(10000, 28)
        Me.BackColor = Color.Transparent

        With Field
            ' App styling and OS themes are off and the border removed, so the editor draws flat
            ' over the control's own painted background.
            .UseAppStyling = False
            .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            .AutoSize = False
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .NullText = "Hledání..."
            .NullTextAppearance.ForeColor = System.Drawing.Color.Gray
            .Appearance.FontData.SizeInPoints = 10
            .ShowFocus = False

            ' The handlers for TextChanged and EditorButtonClick find this button by its key
            ' "Clear", so the key must stay in step with them. It starts hidden because the field
            ' starts empty.
            Dim btn_clear As New Infragistics.Win.UltraWinEditors.EditorButton("Clear")
            With btn_clear
                .ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
                .Appearance.BackColor = Color.White
                .Appearance.BorderColor = Color.White
                .Appearance.Image = My.Resources.Resources.S_cross
                .Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                .Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
                .Width = 25
                .Visible = False
            End With
            .ButtonsRight.Add(btn_clear)

        End With

        ' Sizes the editor from the width the control has at construction; Resize recomputes it
        ' later.
        SetPadding()
        Me.Controls.Add(Field)
        ' Ct shows Lst as its popup when the drop-down area is clicked.
        Me.Ct.PopupControl = Lst

    End Sub

    ''' <summary>
    ''' Raised only for arrow keys, Enter and End coming from the editor, as filtered in
    ''' Field_KeyDown.
    ''' </summary>
    Public Event KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SearchText As String
        Get
            Return Field.Text
        End Get
        Set(ByVal value As String)
            Field.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Moves the caret after the last character with nothing selected, for use after SearchText is
    ''' set from code.
    ''' </summary>
    Sub SetCursorEndText()
        Field.SelectionStart = Field.Text.Length
        Field.SelectionLength = 0
    End Sub

    Public Property ViewDropDown As Boolean
        Get
            Return iViewDropDown
        End Get
        Set(value As Boolean)
            ' Both the editor width and the painted arrow depend on this flag, so the editor is
            ' laid out again and the control repainted.
            iViewDropDown = value
            SetPadding()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Field, Ct and Lst are disposed explicitly together with this control.
    ''' </summary>
    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Field.Dispose()
        Me.Ct.Dispose()
        Me.Lst.Dispose()
    End Sub

    ''' <summary>
    ''' The editor starts 3 px in, past the left edge bitmap, and 2 px down. Its width leaves 36 px
    ''' for the 31 px search button plus margin, or 52 px when the 16 px arrow area is also shown.
    ''' Example: a 200 px wide control gives an editor 164 px wide, or 148 px with the drop-down,
    ''' and 25 px high.
    ''' </summary>
    Private Sub SetPadding()
        If ViewDropDown Then
            Field.Location = New Point(3, 2)
            Field.Size = New Size(Me.Width - 52, Me.Height - 3)
        Else
            Field.Location = New Point(3, 2)
            Field.Size = New Size(Me.Width - 36, Me.Height - 3)
        End If
    End Sub

    ''' <summary>
    ''' Padding and Controls are hidden from the designer and property grid, because SetPadding
    ''' positions the single child editor directly.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Overloads Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(value As Padding)
            MyBase.Padding = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Overloads ReadOnly Property Controls As System.Windows.Forms.Control.ControlCollection
        Get
            Return MyBase.Controls
        End Get
    End Property

    ''' <summary>
    ''' When true, every key release in the editor except arrows, Enter and End raises SearchClick.
    ''' </summary>
    Property SearchOnTyping As Boolean = False

    Private Sub IFormSearchField_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Left cap is 3 px wide; the middle bitmap is then tiled from x=3 up to where the 31 px
        ' button area starts.
        Using bmpl As Bitmap = My.Resources.SF_left_normal
            e.Graphics.DrawImageUnscaled(bmpl, New Rectangle(0, 0, 3, 28))
        End Using
        Using bmp As Bitmap = My.Resources.SF_middle_normal
            Using treatment As New TextureBrush(bmp)
                ' Width - 3 - 31 ends the tiling exactly at GetButtonRectangle's left edge, and
                ' the button bitmap drawn below fills the rest.
                e.Graphics.FillRectangle(treatment, New Rectangle(3, 0, Me.Width - 3 - 31, 28))
            End Using
        End Using

        If ViewDropDown Then
            ' The arrow looks pressed while the mouse is down on it and for as long as the popup
            ' is open, which Ct_Opening and Ct_Closed track.
            If IsPressedDropDown Or IsDropDownShown Then
                Using bmp As Bitmap = My.Resources.SF_button_mid_pressed
                    Using treatment As New TextureBrush(bmp)
                        e.Graphics.FillRectangle(treatment, GetDropDownRectangle)
                    End Using
                End Using
            ElseIf IsHoveredDropDown Then
                Using bmp As Bitmap = My.Resources.SF_button_mid_hover
                    Using treatment As New TextureBrush(bmp)
                        e.Graphics.FillRectangle(treatment, GetDropDownRectangle)
                    End Using
                End Using
            Else
                Using bmp As Bitmap = My.Resources.SF_button_mid_normal
                    Using treatment As New TextureBrush(bmp)
                        e.Graphics.FillRectangle(treatment, GetDropDownRectangle)
                    End Using
                End Using
            End If
            ' Light grey separator on the arrow area's left edge, from y=1 to Height-2.
            Using p As Pen = New Pen(Color.FromArgb(200, 200, 200))
                e.Graphics.DrawLine(p, GetDropDownRectangle.Left, 1, GetDropDownRectangle.Left, Me.Height - 2)
            End Using
            Using bmp As Bitmap = My.Resources.ico_sipka_dwn
                ' The arrow glyph sits 4 px right and 12 px down inside the 16 px wide area.
                e.Graphics.DrawImageUnscaled(bmp, GetDropDownRectangle.Left + 4, GetDropDownRectangle.Top + 12)
            End Using
        End If

        ' Pressed takes priority over hovered for the search button.
        If IsPressed Then
            Using bmp As Bitmap = My.Resources.SF_button_pressed
                e.Graphics.DrawImageUnscaled(bmp, GetButtonRectangle)
            End Using
        Else
            If IsHovered Then
                Using bmp As Bitmap = My.Resources.SF_button_hover
                    e.Graphics.DrawImageUnscaled(bmp, GetButtonRectangle)
                End Using
            Else
                Using bmp As Bitmap = My.Resources.SF_button_normal
                    e.Graphics.DrawImageUnscaled(bmp, GetButtonRectangle)
                End Using
            End If
        End If

    End Sub

    Private Sub me_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' With AutoPopUpWidth on, the history popup is kept as wide as the control.
        If AutoPopUpWidth Then Lst.Width = Me.Width
        ' Keeps the editor width in step with the new control width.
        SetPadding()
    End Sub

    Private Function GetButtonRectangle() As Rectangle
        ' Hit and paint area of the search button: the rightmost 31 px at full height. For Width
        ' 200 that is x 169 to 199.
        Return New Rectangle(Me.Width - 31, 0, 31, 28)
    End Function

    Private Function GetDropDownRectangle() As Rectangle
        ' The 16 px directly left of the search button; for Width 200, x 153 to 168. The mouse
        ' handlers set its flags whether or not ViewDropDown is on, but Paint and Click use it
        ' only when ViewDropDown is true.
        Return New Rectangle(Me.Width - 47, 0, 16, 28)
    End Function

    Public Event SearchClick()
    Public Event DropdownClick()

#Region " Button Handling "

    ''' <summary>
    ''' Records which painted area, if either, the mouse button went down in, for Paint to draw as
    ''' pressed.
    ''' </summary>
    Private Sub CaptionButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If GetButtonRectangle.Contains(e.Location) Then
            IsPressed = True
        Else
            IsPressed = False
        End If
        If GetDropDownRectangle.Contains(e.Location) Then
            IsPressedDropDown = True
        Else
            IsPressedDropDown = False
        End If
        Invalidate()
    End Sub

    Private Sub Me_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Uses the cursor position at the time of the click rather than the pressed flags. With
        ' AutoHistoryAdd, the current text is pushed onto the history as a new entry with a
        ' generated key, after listeners have handled SearchClick.
        If GetButtonRectangle.Contains(Me.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
            RaiseEvent SearchClick()
            If AutoHistoryAdd Then
                HistoryAdd(New PopUpHistoryItem("", SearchText))
            End If
        End If
        If ViewDropDown AndAlso GetDropDownRectangle.Contains(Me.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
            RaiseEvent DropdownClick()
        End If
    End Sub

    Private Sub Me_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Both pressed flags are cleared wherever the button is released.
        IsPressed = False
        IsPressedDropDown = False
        Invalidate()
    End Sub

    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Enter, Move and Leave keep the hover flags current, and each call repaints.
        If GetButtonRectangle.Contains(Me.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
            IsHovered = True
        Else
            IsHovered = False
        End If
        If GetDropDownRectangle.Contains(Me.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
            IsHoveredDropDown = True
        Else
            IsHoveredDropDown = False
        End If
        Invalidate()
    End Sub

    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        IsHovered = False
        IsHoveredDropDown = False
        Invalidate()
    End Sub

    Private Sub Me_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If GetButtonRectangle.Contains(Me.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
            IsHovered = True
        Else
            IsHovered = False
        End If
        If GetDropDownRectangle.Contains(Me.PointToClient(System.Windows.Forms.Control.MousePosition)) Then
            IsHoveredDropDown = True
        Else
            IsHoveredDropDown = False
        End If
        Invalidate()
    End Sub

    Private Sub Field_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Field.KeyPress
        ' Character 13 is the carriage return produced by Enter. It triggers the same actions as
        ' clicking the search button, while Field_KeyDown also forwards Enter to KeyDown
        ' subscribers.
        If Asc(e.KeyChar) = 13 Then
            RaiseEvent SearchClick()
            If AutoHistoryAdd Then
                HistoryAdd(New PopUpHistoryItem("", SearchText))
            End If
        End If
    End Sub

    Private Sub IFormSearchField_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Focus given to the control is handed to the editor so typed keys reach it.
        Field.Focus()
    End Sub

    Private Sub IFormSearchField_DropdownClick() Handles Me.DropdownClick
        ' The popup opens just below the control's bottom edge, aligned to its left, converted to
        ' screen coordinates.
        Dim pos As New Point(0, Me.Height - 1)
        Me.Ct.Show(Me.PointToScreen(pos))
    End Sub

#End Region

#Region " History "

    Public Event OnHistorySelect(Item As PopUpHistoryItem)
    ''' <summary>
    ''' A history entry. Key names the list row, and an empty Key is replaced by a new upper-case
    ''' GUID, so entries created with "" each get a distinct key. DateCreated stays at the default
    ''' Date unless the three-argument constructor is used.
    ''' </summary>
    Public Class PopUpHistoryItem
        Property Text As String = ""
        Property Key As String = ""
        Property DateCreated As Date = Nothing
        Sub New(ByVal Key As String, ByVal Text As String)
            Me.Text = Text
            Me.Key = Key
            If Me.Key.Length = 0 Then Me.Key = System.Guid.NewGuid.ToString.ToUpper
        End Sub
        Sub New(ByVal Key As String, ByVal Text As String, ByVal DateCreated As Date)
            Me.Text = Text
            Me.Key = Key
            If Me.Key.Length = 0 Then Me.Key = System.Guid.NewGuid.ToString.ToUpper
            Me.DateCreated = DateCreated
        End Sub
    End Class

    ''' <summary>
    ''' Replaces all rows with Items, in order, each row keeping its item in Tag. An exception is
    ''' shown in a message box and not rethrown. Finally still ends the update and resets the
    ''' selection, so the first row becomes selected and active if any rows exist, and nothing is
    ''' selected otherwise.
    ''' </summary>
    Public Sub HistoryLoad(ByVal Items As List(Of PopUpHistoryItem))
        Try
            Lst.IListView1.BeginUpdate()
            Lst.IListView1.Items.Clear()
            For Each i In Items
                Dim item As Infragistics.Win.UltraWinListView.UltraListViewItem = Lst.IListView1.Items.Add(i.Key, i.Text)
                item.Tag = i
            Next
        Catch ex As Exception
            MsgBox(ex, MsgBoxStyle.Exclamation)
        Finally
            Lst.IListView1.EndUpdate()
            Lst.IListView1.SelectedItems.Clear()
            Lst.IListView1.ResetActiveItem()
            If Lst.IListView1.Items.Count > 0 Then
                Lst.IListView1.SelectedItems.Add(Lst.IListView1.Items(0))
                Lst.IListView1.Items(0).Activate()
            End If
            Lst.IListView1.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts at position 0, so the newest entry is listed first. The text is not checked against
    ''' existing rows, so repeating a search adds another row.
    ''' </summary>
    Public Sub HistoryAdd(ByVal Item As PopUpHistoryItem)
        Try
            Dim lvi As New Infragistics.Win.UltraWinListView.UltraListViewItem(Item.Key)
            lvi.Value = Item.Text
            lvi.Tag = Item
            Lst.IListView1.Items.Insert(0, lvi)
        Catch ex As Exception
            MsgBox(ex, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are shown in a message box, and EndUpdate runs in every case.
    ''' </summary>
    Public Sub HistoryClear()
        Try
            Lst.IListView1.BeginUpdate()
            Lst.IListView1.Items.Clear()
        Catch ex As Exception
            MsgBox(ex, MsgBoxStyle.Exclamation)
        Finally
            Lst.IListView1.EndUpdate()
        End Try
    End Sub

    Private Sub Lst_ItemSelect(ByVal Item As PopUpHistoryItem) Handles Lst.ItemSelect
        ' The popup is closed and the text copied before events are raised. DoEvents lets pending
        ' window messages run first, and listeners then get SearchClick before OnHistorySelect.
        Ct.Close()
        SearchText = Item.Text
        Application.DoEvents()
        RaiseEvent SearchClick()
        RaiseEvent OnHistorySelect(Item)
    End Sub

    Public Property AutoHistoryAdd As Boolean = False

#End Region

    ''' <summary>
    ''' On by default, so every resize sets the popup width to the control width.
    ''' </summary>
    Public Property AutoPopUpWidth As Boolean = True

    Private Sub Ct_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Ct.Opening
        ' Opening and Closed keep IsDropDownShown in step with the popup, so the arrow stays drawn
        ' pressed while it is open.
        IsDropDownShown = True
        Invalidate()
    End Sub

    Private Sub Ct_Closed(sender As Object, e As EventArgs) Handles Ct.Closed
        IsDropDownShown = False
        Invalidate()
    End Sub

    Private Sub Field_TextChanged(sender As Object, e As EventArgs) Handles Field.TextChanged
        ' The clear button is visible only while there is text.
        If Field.Text.Length > 0 Then
            Field.ButtonsRight("Clear").Visible = True
        Else
            Field.ButtonsRight("Clear").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Mouse handlers set these flags, and Paint reads them.
    ''' </summary>
    Private IsPressed As Boolean = False
    Private IsHovered As Boolean = False
    Private IsPressedDropDown As Boolean = False
    Private IsHoveredDropDown As Boolean = False
    Private IsDropDownShown As Boolean = False

    Private Sub Field_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Field.KeyDown
        ' Only navigation keys plus Enter and End reach KeyDown subscribers. Every other key stays
        ' with the editor.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.End Then
            RaiseEvent KeyDown(sender, e)
        End If
    End Sub

    Private Sub Field_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Field.KeyUp
        ' Releasing the same keys is ignored, so navigating never triggers a search-on-typing.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.End Then
            Exit Sub
        End If
        If Me.SearchOnTyping Then RaiseEvent SearchClick() : Exit Sub
    End Sub

    Private Sub IFormSearchField_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' Each layout pass forces the height back to 28, whatever the parent or designer asked
        ' for.
        Me.Height = 28
    End Sub

    Private Sub Field_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles Field.EditorButtonClick
        ' Emptying the text also hides this button through TextChanged. SearchClick is then raised
        ' with an empty SearchText.
        If e.Button.Key = "Clear" Then
            Me.Field.Text = ""
            RaiseEvent SearchClick()
        End If
    End Sub

    Private Sub Field_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles Field.MouseEnterElement
        If TypeOf e.Element Is Infragistics.Win.UltraWinEditors.EditorButtonUIElement Then
            ' The context lookup gives the EditorButton behind the hovered element. Its image
            ' turns red while hovered, and the leave handler restores it.
            Dim btn As Infragistics.Win.UltraWinEditors.EditorButton = e.Element.GetContext(GetType(Infragistics.Win.UltraWinEditors.EditorButton))
            If btn IsNot Nothing Then
                btn.Appearance.Image = My.Resources.S_cross_red
            End If
        End If
    End Sub

    Private Sub Field_MouseLeaveElement(sender As Object, e As Infragistics.Win.UIElementEventArgs) Handles Field.MouseLeaveElement
        If TypeOf e.Element Is Infragistics.Win.UltraWinEditors.EditorButtonUIElement Then
            Dim btn As Infragistics.Win.UltraWinEditors.EditorButton = e.Element.GetContext(GetType(Infragistics.Win.UltraWinEditors.EditorButton))
            If btn IsNot Nothing Then
                btn.Appearance.Image = My.Resources.S_cross
            End If
        End If
    End Sub
    ''' <summary>Keyboard navigation: the editor (or a part of it) holds the focus.</summary>
    Private ReadOnly Property IKeyboardNavigationSupport_Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            Return Me.ContainsFocus
        End Get
    End Property

    Private ReadOnly Property IKeyboardNavigationSupport_CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            ' Reports the control's own ability to take focus, which it passes on to the editor in
            ' GotFocus.
            Return Me.CanFocus
        End Get
    End Property

End Class
