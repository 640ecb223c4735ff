' Builds a fixed-height strip docked to the bottom of a dialog form, holding right-aligned accept
' and cancel buttons that close the parent form with OK or Cancel. Visibility and caption settings
' live in backing fields and reach the buttons through SetButtons, which also loads or saves
' captions through the Translator depending on the active language and translation mode. Layout
' and padding changes run Reposition, which places the buttons from the right edge and widens the
' right padding so other content stays clear of them. When the parent is an IForm in normal state
' with a maximize box, the panel paints a size grip and turns a left press on it into a
' bottom-right resize of the form.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinDock
Imports Ixleza.ERP.Culture.Translation

''' <summary>
''' Implements IDockingArea through PriorityLevel and ITranslatable through Translate, which re-runs
''' SetButtons.
''' </summary>
Public Class IFormDialogPanel
    Inherits Panel
    Implements IDockingArea, ITranslatable

#Region " Enumerators "

    Private Const WM_NCLBUTTONDOWN As Integer = &HA1 ' Mouse down on the non-client area of a nonsizeable portion of a window
    ''' <summary>
    ''' Win32 hit-test code sent with WM_NCLBUTTONDOWN to tell the form's window its bottom-right
    ''' sizing corner was pressed.
    ''' </summary>
    Private Const HTBOTTOMRIGHT As Integer = 17

#End Region

#Region " Methods "

    Public Sub New()


        ' Layout is suspended while the buttons are set up and added, so Layout, and therefore
        ' Reposition, does not fire for each intermediate change.
        Me.SuspendLayout()

        ' Set Double Buffered
        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
            ControlStyles.ResizeRedraw Or _
            ControlStyles.OptimizedDoubleBuffer, True)

        ' Set Options
        MyBase.BackColor = IStyle.BackColorStatus
        Me.Padding = New Padding(5)
        ' A high tab index puts the panel after sibling controls with lower indices in the form's
        ' tab order.
        Me.TabIndex = 10000

        Me.Dock = DockStyle.Bottom
        ' Equal minimum and maximum heights pin the panel at 38 pixels: a 28-pixel button at y = 6
        ' leaves 4 pixels below, matching the bottom padding Reposition sets.
        Me.MinimumSize = New Size(30, 38)
        Me.MaximumSize = New Size(10000, 38)

        With Me.AcceptButton
            .Dock = DockStyle.None
            .Size = New Size(90, 28)
            .TabIndex = 1
            ' Captions are assigned by SetButtons, not by the button's own translation.
            .AutoTranslate = False
            ' Field initializers have already run, so this is the default caption; SetButtons
            ' replaces it below with the translated text if one applies.
            .Text = iAcceptButtonText
        End With

        Controls.Add(Me.AcceptButton)

        With Me.CancelButton
            .Dock = DockStyle.None
            .Size = New Size(90, 28)
            .TabIndex = 2
            .AutoTranslate = False
            .Text = iCanceButtonText
        End With

        Controls.Add(Me.CancelButton)

        ' Called once both buttons are in Controls so visibility and translated captions are
        ' applied before the first layout.
        SetButtons()

        ' Passing False defers layout; Reposition runs on the next layout pass.
        Me.ResumeLayout(False)


    End Sub

#Region "Cleanup"

    ''' <summary>
    ''' Disposes the two button fields when the panel is disposed.
    ''' </summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        DestroyControls()
    End Sub

#End Region

#End Region

#Region " Properties "


#Region "Buttons"


    ''' <summary>
    ''' WithEvents is what wires the Click and MouseDown handlers further down to these two
    ''' instances.
    ''' </summary>
    Private WithEvents AcceptButton As IFormButton = New IFormButton
    Private WithEvents CancelButton As IFormButton = New IFormButton

    Private Sub DestroyControls()
        AcceptButton.Dispose()
        CancelButton.Dispose()
    End Sub

#End Region

    Public ReadOnly Property PriorityLevel As Integer Implements IDockingArea.PriorityLevel
        Get
            ' A fixed value reported to IDockingArea.
            Return 1000
        End Get
    End Property

    Private Sub IFormDialogPanel_PaddingChanged(sender As Object, e As EventArgs) Handles Me.PaddingChanged
        Reposition()
    End Sub

    Private Sub IFormDialogPanel_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Reposition()
    End Sub

    ''' <summary>
    ''' Example: Width 400 with both buttons 90 wide puts Cancel at x = 400 - 90 - 5 = 305 and
    ''' Accept at 400 - 90 - 90 - 10 = 210, both at y = 6, with a 10-pixel gap between them.
    ''' </summary>
    Private Sub Reposition()

        ' Each position is compared before assignment so a layout pass that changes nothing sets
        ' nothing; the padding assignment below raises PaddingChanged, which calls Reposition
        ' again, and this guard makes that second pass a no-op.
        If Not CancelButton.Location.Equals(New Point(Width - CancelButton.Width - 5, 6)) Then
            CancelButton.Location = New Point(Width - CancelButton.Width - 5, 6)
        End If
        ' With Cancel hidden, Accept takes the rightmost slot 5 pixels from the edge.
        If CancelButton.Visible Then
            If Not AcceptButton.Location.Equals(New Point(Width - CancelButton.Width - AcceptButton.Width - 10, 6)) Then
                AcceptButton.Location = New Point(Width - CancelButton.Width - AcceptButton.Width - 10, 6)
            End If
        Else
            If Not AcceptButton.Location.Equals(New Point(Width - AcceptButton.Width - 5, 6)) Then
                AcceptButton.Location = New Point(Width - AcceptButton.Width - 5, 6)
            End If

        End If

        Dim up As Padding = New Padding(0, 0, 0, 0)

        ' Right padding reserves room for whichever buttons are visible, e.g. 90 + 90 + 10 = 190
        ' pixels for both; top 6 and bottom 4 match the button band.
        If AcceptButtonVisible And CancelButtonVisible Then
            up = New Padding(5, 6, AcceptButton.Width + CancelButton.Width + 10, 4)
        ElseIf AcceptButtonVisible = False And CancelButtonVisible Then
            up = New Padding(5, 6, CancelButton.Width + 5, 4)
        ElseIf AcceptButtonVisible And CancelButtonVisible = False Then
            up = New Padding(5, 6, AcceptButton.Width + 5, 4)
        Else
            up = New Padding(5, 6, 5, 4)
        End If

        If Not Padding.Equals(up) Then
            Padding = up
        End If


    End Sub

    ''' <summary>
    ''' Gets or sets the padding between the edge of a control and its contents.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Overloads Property Padding As Padding
        Get
            ' Passes straight through to the base, but is hidden from the designer and property
            ' grid because Reposition overwrites it on every layout.
            Return MyBase.Padding
        End Get
        Set(value As Padding)
            MyBase.Padding = value
        End Set
    End Property

    ''' <summary>
    ''' Handles the same Disposed event as Me_Disposed and disposes every child control still in the
    ''' collection.
    ''' </summary>
    Private Sub IFormDialogPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        For Each c As Control In Me.Controls
            c.Dispose()
            Me.Controls.Remove(c)
        Next
    End Sub


#Region "IFormInterval"

#Region "AcceptButton"

    Private iAcceptButtonVisible As Boolean = True
    ''' <summary>
    ''' Gets or sets a value which determines wether or not the accept button is visible.
    ''' </summary>
    Public Overloads Property AcceptButtonVisible As Boolean
        Get
            Return iAcceptButtonVisible
        End Get
        Set(value As Boolean)
            ' Changing visibility reapplies both buttons through SetButtons; the resulting layout
            ' pass moves the buttons and padding.
            iAcceptButtonVisible = value
            SetButtons()
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets wether or not the accpet button is enabled.
    ''' </summary>
    Public Overloads Property AcceptButtonEnabled As Boolean
        Get
            ' Enabled has no backing field and is read and written on the button directly, so
            ' SetButtons never resets it.
            Return AcceptButton.Enabled
        End Get
        Set(value As Boolean)
            AcceptButton.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the accept button itself so callers can reach members the wrapper properties do not
    ''' cover.
    ''' </summary>
    Public ReadOnly Property Accept As IFormButton
        Get
            Return AcceptButton
        End Get
    End Property

    ''' <summary>
    ''' Default caption; it is also the text passed to the Translator under the key
    ''' AcceptButtonText.
    ''' </summary>
    Private iAcceptButtonText As String = "OK"
    ''' <summary>
    ''' Gets or sets the text of the accept button.
    ''' </summary>
    Public Overloads Property AcceptButtonText As String
        Get
            Return iAcceptButtonText
        End Get
        Set(value As String)
            iAcceptButtonText = value
            SetButtons()
        End Set
    End Property

#End Region


#Region "CancelButton"

    Private iCancelButtonVisible As Boolean = True
    ''' <summary>
    ''' Gets or sets wether or not the cancel button is visible
    ''' </summary>
    Public Overloads Property CancelButtonVisible As Boolean
        Get
            Return iCancelButtonVisible
        End Get
        Set(value As Boolean)
            iCancelButtonVisible = value
            SetButtons()
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets wether or not the cancel is enabled.
    ''' </summary>
    Public Overloads Property CancelButtonEnabled As Boolean
        Get
            Return CancelButton.Enabled
        End Get
        Set(value As Boolean)
            CancelButton.Enabled = value
        End Set
    End Property


    ''' <summary>
    ''' Default caption; it is also the text passed to the Translator under the key
    ''' CancelButtonText.
    ''' </summary>
    Private iCanceButtonText As String = "Cancel"
    ''' <summary>
    ''' Gets or sets the text of the cancel button.
    ''' </summary>
    Public Overloads Property CanceButtonText As String
        Get
            Return iCanceButtonText
        End Get
        Set(value As String)
            iCanceButtonText = value
            SetButtons()
        End Set
    End Property

    ''' <summary>
    ''' Exposes the cancel button instance, as Accept does for the accept button.
    ''' </summary>
    Public ReadOnly Property Cance As IFormButton
        Get
            Return CancelButton
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Visibility is always applied; captions depend on language and mode. When the active language
    ''' is the basic one the stored text is used as is. Otherwise the four display modes load each
    ''' caption under its fixed key, passing the stored text along, while the write mode saves the
    ''' stored text under that key and leaves the captions untouched. Any other mode changes no
    ''' caption.
    ''' </summary>
    Private Sub SetButtons()

        CancelButton.Visible = iCancelButtonVisible
        AcceptButton.Visible = iAcceptButtonVisible

        If Translator.BasicLanguage = Translator.ActiveLanguage Then
            CancelButton.Text = iCanceButtonText
            AcceptButton.Text = iAcceptButtonText

        Else
            Select Case Translator.EnableTranslationMode

                Case Translator.TranslatorMode._Translate, _
                         Translator.TranslatorMode._ShowUntranslated, _
                         Translator.TranslatorMode._ShowTranslated, _
                         Translator.TranslatorMode._TranslateOnDemand

                    CancelButton.Text = Translator.LoadObject(Me.IxlezaLocation, "CancelButtonText", iCanceButtonText)
                    AcceptButton.Text = Translator.LoadObject(Me.IxlezaLocation, "AcceptButtonText", iAcceptButtonText)

                ' Only records the untranslated captions; the buttons keep whatever text they
                ' already show.
                Case Translator.TranslatorMode._WriteUntranslated

                    Translator.SaveObject(Me.IxlezaLocation, "CancelButtonText", iCanceButtonText)
                    Translator.SaveObject(Me.IxlezaLocation, "AcceptButtonText", iAcceptButtonText)

            End Select


        End If


    End Sub

#End Region

#Region "Commands"

    Public Event OnCommit()

#End Region

#End Region

#End Region

#Region "Control Events"


    ''' <summary>
    ''' Does nothing unless the direct parent is an IForm. Close is called as well as setting
    ''' DialogResult because only a modal form closes on DialogResult alone.
    ''' </summary>
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm Then
            CType(Parent, IForm).DialogResult = DialogResult.Cancel
            CType(Parent, IForm).Close()
        End If
    End Sub


    ''' <summary>
    ''' Same path as the cancel handler, reporting DialogResult.OK to the parent form.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles AcceptButton.Click
        If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm Then
            CType(Parent, IForm).DialogResult = DialogResult.OK
            CType(Parent, IForm).Close()
        End If
    End Sub
#End Region

#Region "Painting"

    Private ReadOnly Property RGSizeGrip As Rectangle
        Get
            ' A 7 by 7 square one pixel in from the bottom-right corner; for Width 400 and Height
            ' 38 it spans x 392 to 398 and y 30 to 36.
            Return New Rectangle(New Point(Width - 8, Height - 8), New Size(7, 7))
        End Get
    End Property


    ''' <summary>
    ''' Draws a one-pixel grey line along the top edge to set the panel off from the content above;
    ''' the grip is drawn only when the form can be resized and is in normal state.
    ''' </summary>
    Private Sub IFormDialogPanel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        ' Draw Light Divider Line
        With e.Graphics
            Using divider As SolidBrush = New SolidBrush(Color.FromArgb(180, 180, 180))
                Using pen = New Pen(divider, 1)
                    .DrawLine(pen, New Point(0, 0), New Point(Width, 0))
                End Using
            End Using
        End With

        ' Draw Size Grip
        If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm AndAlso (CType(Parent, IForm).MaximizeBox And CType(Parent, IForm).WindowState = FormWindowState.Normal) Then
            ' Each read of the resource property yields a new bitmap, so disposing it after
            ' drawing leaves the resource available for the next paint.
            Using it As Bitmap = My.Resources.size_grip
                e.Graphics.DrawImage(it, RGSizeGrip)
            End Using
        End If

    End Sub


#End Region

#Region "IDockingArea"

    ''' <summary>
    ''' Control Background Image
    ''' </summary>
    ''' <value>Image</value>
    ''' <returns> Image</returns>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
    Public Overloads ReadOnly Property BackgroundImage() As Image
        Get
            ' Read-only shadow of the base property, hidden from the designer, so code typed
            ' against this class cannot assign a background image.
            Return MyBase.BackgroundImage
        End Get
    End Property

    ''' <summary>
    ''' Background Color
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False), DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public Overloads ReadOnly Property BackColor As Color
        Get
            ' Read-only shadow; the color is set once in the constructor and cannot be assigned
            ' through this type.
            Return MyBase.BackColor
        End Get

    End Property

#End Region

#Region "Me Events"

#Region "Move Control"

    ''' <summary>
    ''' Only a press on the size grip does anything: the mouse capture is released and
    ''' WM_NCLBUTTONDOWN with HTBOTTOMRIGHT goes to the default window procedure under the parent
    ''' form's handle, which starts the system's resize loop for the form.
    ''' </summary>
    Private Sub me_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm Then
            ' A maximized or minimized form cannot be resized from the grip, so the press is
            ' ignored.
            If CType(Parent, IForm).WindowState <> FormWindowState.Normal Then
                Return
            End If
        End If

        If e.Button = MouseButtons.Left Then
            If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm AndAlso (CType(Parent, IForm).MaximizeBox And CType(Parent, IForm).WindowState = FormWindowState.Normal) Then
                Capture = False
                Dim wParam = New IntPtr(Me.Bottom)
                If RGSizeGrip.Contains(e.Location) Then
                    wParam = New IntPtr(HTBOTTOMRIGHT)
                    Me.Cursor = Cursors.SizeNWSE
                    Dim msg = Message.Create(Parent.Handle, WM_NCLBUTTONDOWN, wParam, IntPtr.Zero)
                    DefWndProc(msg)
                Else
                    ' A press outside the grip only restores the arrow cursor.
                    Me.Cursor = Cursors.Arrow
                End If
                Capture = False
            End If
        End If

    End Sub

    Private Sub me_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        ' Restores the arrow so the sizing cursor does not linger after the pointer leaves the
        ' panel.
        If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm AndAlso (CType(Parent, IForm).MaximizeBox And CType(Parent, IForm).WindowState = FormWindowState.Normal) Then
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    Private Sub me_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If Parent IsNot Nothing Then
            If Parent IsNot Nothing AndAlso TypeOf Parent Is IForm AndAlso (CType(Parent, IForm).MaximizeBox And CType(Parent, IForm).WindowState = FormWindowState.Normal) Then
                ' The screen position is converted to client coordinates, the same space as
                ' RGSizeGrip; with Width 400 and Height 38, (395, 33) is inside and shows the
                ' sizing cursor.
                If RGSizeGrip.Contains(PointToClient(MousePosition)) Then
                    Me.Cursor = Cursors.SizeNWSE
                Else
                    Me.Cursor = Cursors.Arrow
                End If
            End If
        End If
    End Sub

    Private Sub IFormDialogPanel_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ' Resets the cursor after a press, including one that started a resize.
        Me.Cursor = Cursors.Arrow
    End Sub


#End Region

#End Region

#Region "ITranslatable"

    ''' <summary>
    ''' Translates Button Text
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate
        ' Re-running SetButtons reapplies visibility and captions for the current language and
        ' mode.
        SetButtons()
    End Sub

#End Region

    ''' <summary>
    ''' In on-demand mode, a left press with exactly Control held (no other modifiers, since the
    ''' comparison is equality) opens the translator dialog for the cancel caption. On OK the
    ''' caption is reloaded for the active language. The dialog is disposed explicitly because
    ''' ShowDialog does not dispose the form when it closes.
    ''' </summary>
    Private Sub CancelButton_MouseDown(sender As Object, e As MouseEventArgs) Handles CancelButton.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If e.Button = MouseButtons.Left And ModifierKeys = System.Windows.Forms.Keys.Control Then
                Dim translatorForm As New frmTranslator(Me, "CancelButtonText", iCanceButtonText)
                If translatorForm.ShowDialog() = DialogResult.OK Then
                    CancelButton.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "CancelButtonText", iCanceButtonText, Translator.ActiveLanguage, True)
                End If
                translatorForm.Dispose()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same on-demand flow as the cancel button, using the key AcceptButtonText and the stored
    ''' accept caption.
    ''' </summary>
    Private Sub OKButton_MouseDown(sender As Object, e As MouseEventArgs) Handles AcceptButton.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If e.Button = MouseButtons.Left And ModifierKeys = System.Windows.Forms.Keys.Control Then
                Dim translatorForm As New frmTranslator(Me, "AcceptButtonText", iAcceptButtonText)
                If translatorForm.ShowDialog() = DialogResult.OK Then
                    AcceptButton.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "AcceptButtonText", iAcceptButtonText, Translator.ActiveLanguage, True)
                End If
                translatorForm.Dispose()

            End If
        End If
    End Sub
End Class
