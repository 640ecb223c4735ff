' Stands in for Infragistics WinForms (Infragistics.Win.UltraWinEditors): editors that edit through the
' standard WinForms control they are like (text box, combo box, date picker, check box, track bar),
' raise value events, and paint their border, editor buttons and null text themselves, handing those
' elements to the draw filter.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinEditors
    Public Enum TrackClickAction
        [Default] = 0 : None = 1 : SmallChange = 2 : LargeChange = 3 : CloseToMarker = 4
    End Enum
    Public Enum TrackBarViewStyle
        [Default] = 0 : Standard = 1 : Office2007 = 2
    End Enum
    Public Enum TickmarkLocation
        [Default] = 0 : Near = 1 : Far = 2 : Both = 3
    End Enum
    Public Enum NumericType
        [Integer] = 0 : [Double] = 1 : [Decimal] = 2
    End Enum

    ''' <summary>A button shown at the side of an editor.</summary>
    Public Class EditorButton
        Friend Owner As EditorButtonControlBase
        Public Sub New()
        End Sub
        Public Sub New(key As String)
            Me.Key = key
        End Sub
        Public Property Key As String
        Public Property Text As String
        Public Property Tag As Object
        Public Property Width As Integer
        Public Property ButtonStyle As UIElementButtonStyle
        Public Property Appearance As New Appearance
        Private iVisible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return iVisible
            End Get
            Set(value As Boolean)
                iVisible = value
                Owner?.PerformLayout()
                Owner?.Invalidate()
            End Set
        End Property
    End Class
    Public Class EditorButtonsCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)
        Private ReadOnly owner As EditorButtonControlBase
        Friend Sub New(owner As EditorButtonControlBase)
            Me.owner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As EditorButton)
            item.Owner = owner
            MyBase.InsertItem(index, item)
            owner.PerformLayout() : owner.Invalidate()
        End Sub
        Public Function Exists(key As String) As Boolean
            Return Me.Any(Function(b) String.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
        Default Public Overloads ReadOnly Property Item(key As String) As EditorButton
            Get
                Dim b = Me.FirstOrDefault(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
                If b Is Nothing Then Throw New KeyNotFoundException("No editor button has the key '" & key & "'.")
                Return b
            End Get
        End Property
    End Class
    Public Class EditorButtonEventArgs
        Inherits EventArgs
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
        Public ReadOnly Property Button As EditorButton
    End Class
    Public Class EditorButtonUIElement
        Inherits ButtonUIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class

    ''' <summary>
    ''' An editor around a standard control: the control edits, this paints the border, the editor
    ''' buttons and, while the control is empty and not focused, the null text.
    ''' </summary>
    Public Class EditorButtonControlBase
        Inherits UltraControlBase
        Friend ReadOnly Inner As Control
        Private hotButton As Object
        Friend Sub New(inner As Control)
            Me.Inner = inner
            ButtonsRight = New EditorButtonsCollection(Me)
            Size = inner.Size  ' starts at the standard control's default size
            Controls.Add(inner)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            MyBase.BorderStyle = UIElementBorderStyle.Solid
            AddHandler inner.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler inner.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler inner.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler inner.MouseDown, Sub(s, e) OnMouseDown(Translate(e))
            AddHandler inner.MouseUp, Sub(s, e) OnMouseUp(Translate(e))
            AddHandler inner.MouseClick, Sub(s, e) OnMouseClick(Translate(e))
            AddHandler inner.Click, Sub(s, e) OnClick(e)
            AddHandler inner.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler inner.GotFocus, Sub(s, e) OnGotFocus(e)
            AddHandler inner.LostFocus, Sub(s, e)
                                            OnLostFocus(e)
                                            UpdateNullText()
                                        End Sub
            AddHandler inner.TextChanged, Sub(s, e)
                                              OnTextChanged(e)
                                              UpdateNullText()
                                          End Sub
        End Sub
        Private Function Translate(e As MouseEventArgs) As MouseEventArgs
            Return New MouseEventArgs(e.Button, e.Clicks, e.X + Inner.Left, e.Y + Inner.Top, e.Delta)
        End Function

        Public Event EditorButtonClick As EventHandler(Of EditorButtonEventArgs)
        Public Event MouseEnterElement As EventHandler(Of UIElementEventArgs)
        Public Event MouseLeaveElement As EventHandler(Of UIElementEventArgs)
        Public ReadOnly Property ButtonsRight As EditorButtonsCollection
        Public Property ButtonStyle As UIElementButtonStyle
        ''' <summary>
        ''' DisplayStyle is only stored in this stub, which paints the border and buttons the same
        ''' way whatever value it holds. The Infragistics editor draws itself in the look this
        ''' property selects, such as Office2007.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property NullTextAppearance As New Appearance
        Private iNullText As String = ""
        Public Property NullText As String
            Get
                Return iNullText
            End Get
            Set(value As String)
                iNullText = If(value, "")
                UpdateNullText()
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return Inner.Text
            End Get
            Set(value As String)
                Inner.Text = value
            End Set
        End Property
        Friend Overrides Sub OnAppearanceChanged()
            MyBase.OnAppearanceChanged()
            Dim bc = Appearance.BackColor
            If Not bc.IsEmpty Then Inner.BackColor = If(bc.A < 255, SystemColors.Window, bc)
            If Not Appearance.ForeColor.IsEmpty Then Inner.ForeColor = Appearance.ForeColor
        End Sub

        ''' <summary>Whether the editor shows its null text instead of the control.</summary>
        Friend Overridable ReadOnly Property ShowsNullText As Boolean
            Get
                Return iNullText.Length > 0 AndAlso Inner.Text.Length = 0 AndAlso Not Inner.Focused
            End Get
        End Property
        Friend Sub UpdateNullText()
            Inner.Visible = Not ShowsNullText
            Invalidate()
        End Sub
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            If Not Inner.Focused Then
                Inner.Visible = True
                Inner.Focus()
            End If
        End Sub
        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            Invalidate()
        End Sub

        ''' <summary>The buttons at the right, outermost first: the editor buttons, then the drop-down button.</summary>
        Private Function ButtonRects() As List(Of KeyValuePair(Of Object, Rectangle))
            Dim list As New List(Of KeyValuePair(Of Object, Rectangle))
            Dim r = ClientRectangle
            r.Inflate(-1, -1)
            Dim x = r.Right
            For Each b In ButtonsRight.Where(Function(eb) eb.Visible)
                Dim w = If(b.Width > 0, b.Width, Math.Max(r.Height, 16))
                x -= w
                list.Add(New KeyValuePair(Of Object, Rectangle)(b, New Rectangle(x, r.Y, w, r.Height)))
            Next
            If HasDropDownButton Then
                Dim w = Math.Max(SystemInformation.VerticalScrollBarWidth, 16)
                x -= w
                list.Add(New KeyValuePair(Of Object, Rectangle)(Me, New Rectangle(x, r.Y, w, r.Height)))
            End If
            Return list
        End Function
        Friend Overridable ReadOnly Property HasDropDownButton As Boolean
            Get
                Return False
            End Get
        End Property
        Friend Overridable Sub OnDropDownButtonClick()
        End Sub
        Friend Overridable Function CreateDropDownButtonElement(parent As UIElement, rect As Rectangle) As UIElement
            Return New ButtonUIElement(parent, rect, Me)
        End Function

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim r = ClientRectangle
            r.Inflate(-3, -2)
            Dim buttons = ButtonRects()
            If buttons.Count > 0 Then r.Width = buttons.Last.Value.X - r.X - 1
            Dim h = Math.Min(Inner.PreferredSize.Height, r.Height)
            If TypeOf Inner Is TextBoxBase AndAlso DirectCast(Inner, TextBoxBase).Multiline Then h = r.Height
            Inner.SetBounds(r.X, r.Y + (r.Height - h) \ 2, Math.Max(r.Width, 1), h)
        End Sub

        Friend Overrides Function CreateElements() As UIElement
            Dim root = MyBase.CreateElements()
            For Each kv In ButtonRects()
                If kv.Key Is Me Then
                    CreateDropDownButtonElement(root, kv.Value)
                Else
                    Dim el As New EditorButtonUIElement(root, kv.Value, kv.Key, Me)
                End If
            Next
            If ShowsNullText Then
                Dim r = ClientRectangle
                r.Inflate(-3, -2)
                Dim el As New EditorWithTextDisplayTextUIElement(root, r, Me)
            End If
            Return root
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim root = ControlUIElement
            Dim data = AppearanceData.From(Appearance)
            If Not Enabled Then data.ForeColor = SystemColors.GrayText
            root.Paint(e.Graphics, DrawFilter, data, BorderStyle, paintBack:=False)
            For Each el In root.Children
                If TypeOf el Is EditorWithTextDisplayTextUIElement Then
                    Dim d = AppearanceData.From(Appearance, NullTextAppearance)
                    If NullTextAppearance.ForeColor.IsEmpty Then d.ForeColor = SystemColors.GrayText
                    el.Paint(e.Graphics, DrawFilter, d, text:=iNullText, font:=Font, paintBack:=False)
                Else
                    Dim b = TryCast(el.GetContext(GetType(EditorButton)), EditorButton)
                    Dim d = AppearanceData.From(b?.Appearance)
                    Dim isHot = Object.Equals(hotButton, If(CObj(b), Me))
                    If d.BackColor.IsEmpty AndAlso isHot Then d.BackColor = SystemColors.ControlLight
                    Dim style = If(b IsNot Nothing, b.ButtonStyle, ButtonStyle)
                    Dim border = If(style = UIElementButtonStyle.Borderless OrElse (style = UIElementButtonStyle.FlatBorderless AndAlso Not isHot), UIElementBorderStyle.None, UIElementBorderStyle.Solid)
                    el.Paint(e.Graphics, DrawFilter, d, border, If(b IsNot Nothing, b.Text, Nothing), Font)
                    If b Is Nothing AndAlso d.Image Is Nothing Then
                        For Each child In el.Children
                            child.Paint(e.Graphics, DrawFilter, d, paintBack:=False, image:=Sub(p) ControlPaint.DrawComboButton(p.Graphics, child.Rect, ButtonState.Flat))
                        Next
                    End If
                End If
            Next
        End Sub

        Private Function ButtonAt(pt As Point) As Object
            Return ButtonRects().Where(Function(kv) kv.Value.Contains(pt)).Select(Function(kv) kv.Key).FirstOrDefault
        End Function
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim b = ButtonAt(e.Location)
            If Not Object.Equals(b, hotButton) Then
                If TypeOf hotButton Is EditorButton Then RaiseEvent MouseLeaveElement(Me, New UIElementEventArgs(New EditorButtonUIElement(Nothing, Rectangle.Empty, hotButton, Me)))
                hotButton = b
                If TypeOf b Is EditorButton Then RaiseEvent MouseEnterElement(Me, New UIElementEventArgs(New EditorButtonUIElement(Nothing, Rectangle.Empty, b, Me)))
                Invalidate()
            End If
        End Sub
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            If TypeOf hotButton Is EditorButton Then RaiseEvent MouseLeaveElement(Me, New UIElementEventArgs(New EditorButtonUIElement(Nothing, Rectangle.Empty, hotButton, Me)))
            hotButton = Nothing
            Invalidate()
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Left OrElse Not Enabled Then Return
            Dim b = ButtonAt(e.Location)
            If b Is Me Then
                OnDropDownButtonClick()
            ElseIf TypeOf b Is EditorButton Then
                OnEditorButtonClick(New EditorButtonEventArgs(DirectCast(b, EditorButton)))
            ElseIf b Is Nothing AndAlso Not Inner.Focused Then
                Inner.Visible = True
                Inner.Focus()
            End If
        End Sub
        Protected Overridable Sub OnEditorButtonClick(e As EditorButtonEventArgs)
            RaiseEvent EditorButtonClick(Me, e)
        End Sub
    End Class

    ''' <summary>The text-box part shared by the text, numeric and masked editors.</summary>
    Public Class TextEditorControlBase
        Inherits EditorButtonControlBase
        Friend Sub New()
            MyBase.New(New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.None})
        End Sub
        Friend ReadOnly Property Box As TextBox
            Get
                Return DirectCast(Inner, TextBox)
            End Get
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return Box.ReadOnly
            End Get
            Set(value As Boolean)
                Box.ReadOnly = value
            End Set
        End Property
        Public Property MaxLength As Integer
            Get
                Return Box.MaxLength
            End Get
            Set(value As Integer)
                Box.MaxLength = value
            End Set
        End Property
        Public Property PasswordChar As Char
            Get
                Return Box.PasswordChar
            End Get
            Set(value As Char)
                Box.PasswordChar = value
            End Set
        End Property
        Public Property SelectedText As String
            Get
                Return Box.SelectedText
            End Get
            Set(value As String)
                Box.SelectedText = value
            End Set
        End Property
        Public Property SelectionStart As Integer
            Get
                Return Box.SelectionStart
            End Get
            Set(value As Integer)
                Box.SelectionStart = value
            End Set
        End Property
        Public Property SelectionLength As Integer
            Get
                Return Box.SelectionLength
            End Get
            Set(value As Integer)
                Box.SelectionLength = value
            End Set
        End Property
        Public ReadOnly Property CanUndo As Boolean
            Get
                Return Box.CanUndo
            End Get
        End Property
        Public Sub SelectAll()
            Box.SelectAll()
        End Sub
        Public Sub Clear()
            Box.Clear()
        End Sub
        Public Sub Undo()
            Box.Undo()
        End Sub
        Public Sub Cut()
            Box.Cut()
        End Sub
        Public Sub Copy()
            Box.Copy()
        End Sub
        Public Sub Paste()
            Box.Paste()
        End Sub
    End Class

    ''' <summary>A text editor; Value is its text and ValueChanged follows every change.</summary>
    Public Class UltraTextEditor
        Inherits TextEditorControlBase
        Public Event ValueChanged As EventHandler
        Public Sub New()
            AddHandler Inner.TextChanged, Sub(s, e) RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A numeric editor: the text is read as a number of NumericType, kept within MinValue and
    ''' MaxValue, shown with FormatString while not focused; Nullable allows an empty value.
    ''' </summary>
    Public Class UltraNumericEditor
        Inherits TextEditorControlBase
        Public Event ValueChanged As EventHandler
        Private iValue As Object = 0
        Public Sub New()
            AddHandler Inner.Leave, Sub(s, e) Commit()
            AddHandler Inner.Enter, Sub(s, e) If iValue IsNot Nothing Then Box.Text = Convert.ToString(iValue)
        End Sub
        Public Property NumericType As NumericType
        Public Property FormatString As String
        ''' <summary>
        ''' MaskInput is only stored in this stub, so typing is not limited by it. The Infragistics
        ''' numeric editor uses it as the input mask that constrains what can be typed and how the
        ''' number is laid out while editing.
        ''' </summary>
        Public Property MaskInput As String
        Public Property Nullable As Boolean
        Public Property MinValue As Object
        Public Property MaxValue As Object
        ''' <summary>
        ''' MaskClipMode and MaskDisplayMode are only stored in this stub. The Infragistics editor
        ''' uses them to decide whether mask literals and prompt characters go to the clipboard, and
        ''' whether they are shown when not editing.
        ''' </summary>
        Public Property MaskClipMode As Infragistics.Win.UltraWinMaskedEdit.MaskMode
        Public Property MaskDisplayMode As Infragistics.Win.UltraWinMaskedEdit.MaskMode
        ''' <summary>
        ''' Only stored in this stub, which shows no spin buttons. The Infragistics numeric editor
        ''' shows spin buttons according to this setting.
        ''' </summary>
        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle
        Private Sub Commit()
            Dim t = Box.Text.Trim
            Dim d As Decimal
            If t.Length = 0 AndAlso Nullable Then
                Value = Nothing
            ElseIf Decimal.TryParse(t.Replace(" ", ""), d) Then
                Value = d
            Else
                ShowValue()
            End If
        End Sub
        Private Sub ShowValue()
            If iValue Is Nothing Then
                Box.Text = ""
            ElseIf Not String.IsNullOrEmpty(FormatString) AndAlso Not Box.Focused Then
                Box.Text = CDec(iValue).ToString(FormatString)
            Else
                Box.Text = Convert.ToString(iValue)
            End If
        End Sub
        Public Property Value As Object
            Get
                Return iValue
            End Get
            Set(value As Object)
                Dim v As Object = Nothing
                If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Convert.ToString(value) <> "" Then
                    Dim d = Convert.ToDecimal(value)
                    If MinValue IsNot Nothing AndAlso d < Convert.ToDecimal(MinValue) Then d = Convert.ToDecimal(MinValue)
                    If MaxValue IsNot Nothing AndAlso d > Convert.ToDecimal(MaxValue) Then d = Convert.ToDecimal(MaxValue)
                    Select Case NumericType
                        Case NumericType.Integer : v = CInt(Math.Round(d))
                        Case NumericType.Double : v = CDbl(d)
                        Case Else : v = d
                    End Select
                ElseIf Not Nullable Then
                    v = 0
                End If
                Dim changed = Not Object.Equals(v, iValue)
                iValue = v
                ShowValue()
                If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    ''' <summary>A combo editor over a combo box whose items are value list items.</summary>
    Public Class UltraComboEditor
        Inherits EditorButtonControlBase
        Public Event ValueChanged As EventHandler
        Public Sub New()
            MyBase.New(New ComboBox With {.FlatStyle = FlatStyle.Flat, .DropDownStyle = ComboBoxStyle.DropDownList})
            Items = New ValueListItemsCollection(Combo)
            AddHandler Combo.SelectedIndexChanged, Sub(s, e) RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
        Friend ReadOnly Property Combo As ComboBox
            Get
                Return DirectCast(Inner, ComboBox)
            End Get
        End Property
        Public ReadOnly Property Items As ValueListItemsCollection
        Private iStyle As DropDownStyle
        Public Property DropDownStyle As DropDownStyle
            Get
                Return iStyle
            End Get
            Set(value As DropDownStyle)
                iStyle = value
                Combo.DropDownStyle = If(value = DropDownStyle.DropDown, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            End Set
        End Property
        Public Property SelectedItem As ValueListItem
            Get
                Return TryCast(Combo.SelectedItem, ValueListItem)
            End Get
            Set(value As ValueListItem)
                Combo.SelectedItem = value
            End Set
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return Combo.SelectedIndex
            End Get
            Set(value As Integer)
                Combo.SelectedIndex = value
            End Set
        End Property
        ''' <summary>The data value of the selected item; setting it selects the item holding that value.</summary>
        Public Property Value As Object
            Get
                Return If(SelectedItem Is Nothing, If(iStyle = DropDownStyle.DropDown AndAlso Combo.Text.Length > 0, Combo.Text, Nothing), SelectedItem.DataValue)
            End Get
            Set(value As Object)
                Dim item = Items.FirstOrDefault(Function(i) Object.Equals(i.DataValue, value) OrElse (i.DataValue IsNot Nothing AndAlso value IsNot Nothing AndAlso i.DataValue.Equals(value)))
                If item IsNot Nothing Then
                    Combo.SelectedItem = item
                ElseIf iStyle = DropDownStyle.DropDown AndAlso value IsNot Nothing Then
                    Combo.Text = value.ToString
                Else
                    Combo.SelectedIndex = -1
                End If
            End Set
        End Property
        Public Property SelectedText As String
            Get
                Return If(Combo.DropDownStyle = ComboBoxStyle.DropDownList, "", Combo.SelectedText)
            End Get
            Set(value As String)
                Combo.SelectedText = value
            End Set
        End Property
        Public ReadOnly Property CanUndo As Boolean
            Get
                Return False
            End Get
        End Property
        ''' <summary>
        ''' ButtonAppearance is only stored in this stub, and the combo box draws its own drop-down
        ''' arrow. The Infragistics combo editor applies this appearance to its drop-down button.
        ''' </summary>
        Public Property ButtonAppearance As New Appearance
        Public Sub Undo()
        End Sub
        Public Sub Cut()
            If Combo.SelectionLength > 0 Then Clipboard.SetText(Combo.SelectedText) : Combo.SelectedText = ""
        End Sub
        Public Sub Copy()
            If Combo.SelectionLength > 0 Then Clipboard.SetText(Combo.SelectedText)
        End Sub
        Public Sub Paste()
            If Clipboard.ContainsText AndAlso Combo.DropDownStyle <> ComboBoxStyle.DropDownList Then Combo.SelectedText = Clipboard.GetText
        End Sub
        Public Sub Clear()
            If Combo.DropDownStyle = ComboBoxStyle.DropDownList Then Combo.SelectedIndex = -1 Else Combo.Text = ""
        End Sub
        Public Sub SelectAll()
            If Combo.DropDownStyle <> ComboBoxStyle.DropDownList Then Combo.SelectAll()
        End Sub
    End Class
    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)
        Private ReadOnly combo As ComboBox, changed As Action
        Friend Sub New(combo As ComboBox, Optional changed As Action = Nothing)
            Me.combo = combo : Me.changed = changed
        End Sub
        Public Overloads Function Add(dataValue As Object, displayText As String) As ValueListItem
            Dim item As New ValueListItem(dataValue, displayText)
            Add(item)
            Return item
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As ValueListItem)
            MyBase.InsertItem(index, item)
            combo?.Items.Insert(index, item)
            changed?.Invoke()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            combo?.Items.RemoveAt(index)
            changed?.Invoke()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            combo?.Items.Clear()
            changed?.Invoke()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As ValueListItem)
            MyBase.SetItem(index, item)
            If combo IsNot Nothing Then combo.Items(index) = item
            changed?.Invoke()
        End Sub
    End Class

    ''' <summary>A date/time editor over a date picker; FormatString sets the shown format.</summary>
    Public Class UltraDateTimeEditor
        Inherits EditorButtonControlBase
        Public Event ValueChanged As EventHandler
        Public Sub New()
            MyBase.New(New DateTimePicker With {.Format = DateTimePickerFormat.Short})
            AddHandler Picker.ValueChanged, Sub(s, e) RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
        Friend ReadOnly Property Picker As DateTimePicker
            Get
                Return DirectCast(Inner, DateTimePicker)
            End Get
        End Property
        Private iFormat As String
        Public Property FormatString As String
            Get
                Return iFormat
            End Get
            Set(value As String)
                iFormat = value
                If String.IsNullOrEmpty(value) Then
                    Picker.Format = DateTimePickerFormat.Short
                Else
                    Picker.Format = DateTimePickerFormat.Custom
                    Picker.CustomFormat = value
                End If
            End Set
        End Property
        ''' <summary>"{time}" edits the time with up/down buttons instead of a calendar.</summary>
        Private iMask As String
        Public Property MaskInput As String
            Get
                Return iMask
            End Get
            Set(value As String)
                iMask = value
                Picker.ShowUpDown = value IsNot Nothing AndAlso value.Contains("{time}") AndAlso Not value.Contains("{date}")
            End Set
        End Property
        ''' <summary>
        ''' Both button display styles are only stored in this stub. The date picker shows a
        ''' calendar drop-down, or up/down arrows when MaskInput asks for time only, regardless of
        ''' these values. The Infragistics editor shows or hides those buttons by these settings.
        ''' </summary>
        Public Property DropDownButtonDisplayStyle As ButtonDisplayStyle
        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle
        Public Property Value As Object
            Get
                Return Picker.Value
            End Get
            Set(value As Object)
                ' In this stub, Nothing or DBNull leaves the previous date in place, and the
                ' getter always returns a date. The Infragistics date editor can hold and return a
                ' null value when nulls are allowed.
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then Picker.Value = CDate(value)
            End Set
        End Property
        Public Property DateTime As Date
            Get
                Return Picker.Value
            End Get
            Set(value As Date)
                Picker.Value = value
            End Set
        End Property
    End Class

    ''' <summary>A check box; Style Button shows it as a toggle button.</summary>
    Public Class UltraCheckEditor
        Inherits UltraControlBase
        Private ReadOnly box As New CheckBox With {.Dock = DockStyle.Fill, .BackColor = Color.Transparent}
        Public Event CheckedChanged As EventHandler
        Public Sub New()
            Controls.Add(box)
            AddHandler box.CheckedChanged, Sub(s, e)
                                               ApplyCheckedAppearance()
                                               OnCheckedChanged(e)
                                           End Sub
            AddHandler box.TextChanged, Sub(s, e) OnTextChanged(e)
            AddHandler box.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler box.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler box.MouseEnter, Sub(s, e) OnMouseEnter(e)
            AddHandler box.MouseLeave, Sub(s, e) OnMouseLeave(e)
            AddHandler box.Click, Sub(s, e) OnClick(e)
            AddHandler box.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler CheckedAppearance.Changed, Sub(s, e) ApplyCheckedAppearance()
        End Sub
        Protected Overridable Sub OnCheckedChanged(e As EventArgs)
            RaiseEvent CheckedChanged(Me, e)
        End Sub
        Public Property Checked As Boolean
            Get
                Return box.Checked
            End Get
            Set(value As Boolean)
                box.Checked = value
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return box.CheckState
            End Get
            Set(value As CheckState)
                box.CheckState = value
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return box.Text
            End Get
            Set(value As String)
                box.Text = value
            End Set
        End Property
        Private iStyle As EditCheckStyle
        Public Property Style As EditCheckStyle
            Get
                Return iStyle
            End Get
            Set(value As EditCheckStyle)
                iStyle = value
                box.Appearance = If(value = EditCheckStyle.Button, System.Windows.Forms.Appearance.Button, System.Windows.Forms.Appearance.Normal)
                If value = EditCheckStyle.Button Then box.FlatStyle = FlatStyle.Flat : box.FlatAppearance.BorderSize = 0
            End Set
        End Property
        ''' <summary>
        ''' ButtonStyle is only stored in this stub. A check box in Button style is drawn flat with
        ''' no border whatever this value is. The Infragistics check editor uses it to pick the look
        ''' of its button.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle
        Public ReadOnly Property CheckedAppearance As New Appearance
        Friend Overrides Sub OnAppearanceChanged()
            MyBase.OnAppearanceChanged()
            ApplyCheckedAppearance()
        End Sub
        ''' <summary>The checked appearance over the appearance while checked; images show on the box.</summary>
        Private Sub ApplyCheckedAppearance()
            Dim d = If(box.Checked, AppearanceData.From(Appearance, CheckedAppearance), AppearanceData.From(Appearance))
            box.Image = d.Image
            If d.Image IsNot Nothing Then box.ImageAlign = ContentAlignment.MiddleCenter
            If Not d.ForeColor.IsEmpty Then box.ForeColor = d.ForeColor
            If Not d.BackColor.IsEmpty AndAlso iStyle = EditCheckStyle.Button Then box.BackColor = d.BackColor
        End Sub
    End Class

    ''' <summary>A set of option buttons, one per item; CheckedItem is the item whose button is checked.</summary>
    Public Class UltraOptionSet
        Inherits UltraControlBase
        Private ReadOnly panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .BackColor = Color.Transparent}
        Public Event ValueChanged As EventHandler
        Public Sub New()
            Controls.Add(panel)
            Items = New ValueListItemsCollection(Nothing, AddressOf Rebuild)
        End Sub
        Public ReadOnly Property Items As ValueListItemsCollection
        Private iChecked As ValueListItem
        Public Property CheckedItem As ValueListItem
            Get
                Return iChecked
            End Get
            Set(value As ValueListItem)
                If value Is iChecked Then Return
                iChecked = value
                For Each rb In panel.Controls.OfType(Of RadioButton)
                    rb.Checked = rb.Tag Is value
                Next
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property CheckedIndex As Integer
            Get
                Return Items.IndexOf(iChecked)
            End Get
            Set(value As Integer)
                CheckedItem = If(value >= 0 AndAlso value < Items.Count, Items(value), Nothing)
            End Set
        End Property
        Public Property Value As Object
            Get
                Return iChecked?.DataValue
            End Get
            Set(value As Object)
                CheckedItem = Items.FirstOrDefault(Function(i) Object.Equals(i.DataValue, value))
            End Set
        End Property
        Private Sub Rebuild()
            panel.Controls.Clear()
            For Each item In Items
                Dim rb As New RadioButton With {.Text = item.DisplayText, .Tag = item, .AutoSize = True, .Checked = item Is iChecked}
                AddHandler rb.CheckedChanged, Sub(s, e) If rb.Checked Then CheckedItem = DirectCast(rb.Tag, ValueListItem)
                panel.Controls.Add(rb)
            Next
        End Sub
    End Class

    Public Class TrackBarMidpointSettings
        Public Property TrackOffset As Integer
    End Class
    Public Class TrackBarTickmarkSettings
        Public Property Visible As DefaultableBoolean
        Public Property Location As TickmarkLocation
    End Class
    ''' <summary>A track bar; ValueChanged follows the thumb.</summary>
    Public Class UltraTrackBar
        Inherits UltraControlBase
        Private ReadOnly bar As New TrackBar With {.Dock = DockStyle.Fill, .AutoSize = False}
        Public Event ValueChanged As EventHandler
        Public Sub New()
            Controls.Add(bar)
            AddHandler bar.ValueChanged, Sub(s, e) RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
        Public Property Value As Integer
            Get
                Return bar.Value
            End Get
            Set(value As Integer)
                bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, value))
            End Set
        End Property
        Public Property ValueObject As Object
            Get
                Return bar.Value
            End Get
            Set(value As Object)
                Me.Value = CInt(value)
            End Set
        End Property
        Public Property MinValue As Integer
            Get
                Return bar.Minimum
            End Get
            Set(value As Integer)
                bar.Minimum = value
            End Set
        End Property
        Public Property MaxValue As Integer
            Get
                Return bar.Maximum
            End Get
            Set(value As Integer)
                bar.Maximum = value
            End Set
        End Property
        Public Property LargeChange As Integer
            Get
                Return bar.LargeChange
            End Get
            Set(value As Integer)
                bar.LargeChange = value
            End Set
        End Property
        Public Shadows Property Padding As Size
            Get
                Return New Size(MyBase.Padding.Left, MyBase.Padding.Top)
            End Get
            Set(value As Size)
                MyBase.Padding = New Padding(value.Width, value.Height, value.Width, value.Height)
            End Set
        End Property
        ''' <summary>
        ''' TrackClickAction, ViewStyle, MidpointSettings and both tick-mark settings are only
        ''' stored in this stub. The standard TrackBar keeps its own click behaviour, look and tick
        ''' marks. In Infragistics, these decide what a click on the track does, how the bar is
        ''' drawn, and where tick marks appear, if at all.
        ''' </summary>
        Public Property TrackClickAction As TrackClickAction
        Public Property ViewStyle As TrackBarViewStyle
        Public ReadOnly Property MidpointSettings As New TrackBarMidpointSettings
        Public ReadOnly Property TickmarkSettingsMajor As New TrackBarTickmarkSettings
        Public ReadOnly Property TickmarkSettingsMinor As New TrackBarTickmarkSettings
    End Class
End Namespace
