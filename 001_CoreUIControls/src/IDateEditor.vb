' Wraps the calendar combo as a date editor that gates editing on an access right, hides itself by
' licence level, translates its empty-value label, and records a text snapshot for change
' tracking. Key presses and drop-downs pass through CheckAccess before they are re-raised on this
' class's own events. The empty label is tracked through NullText: changes before Translate decide
' whether it is fixed or dynamic, and Translate or a Ctrl+click then loads its translation. Layout
' and ShowTime both reapply the culture date format through ICultureDependent_Refresh.
Imports Ixleza
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ElvaLia.Culture
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinSchedule.CalendarCombo

Public Class IDateEditor
    Inherits Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Implements ICultureDependent, IKeyboardNavigationSupport, ITrackableControl, ILicenceDependent, ITranslatable

#Region "PROPERTIES"

#Region "NullText"
    ''' <summary>
    ''' Hidden from the property grid; setting it directly skips NullTextChanged, so the translation
    ''' tracking in Me_NullTextChanged only sees values set through NullText.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)>
    Public Shadows Property NullDateLabel As String
        Get
            Return MyBase.NullDateLabel
        End Get
        Set(value As String)
            MyBase.NullDateLabel = value
        End Set
    End Property

    Public Event NullTextChanged()
    ''' <summary>
    ''' Every write raises NullTextChanged, including writes made by Translate and the on-demand
    ''' translator.
    ''' </summary>
    Public Property NullText() As String
        Set(value As String)
            NullDateLabel = value
            RaiseEvent NullTextChanged()
        End Set
        Get
            Return NullDateLabel
        End Get
    End Property
#End Region

#Region "DATETIME"
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Shadows Property DateTime As Date
        Set(value As Date)
            MyBase.Value = value
        End Set
        Get
            ' Returns the base Value; if reading it throws, the displayed Text is returned instead
            ' and converted to Date.
            Try
                Return Value
            Catch ex As Exception
                Return Text
            End Try
        End Get
    End Property
#End Region

#Region "AccessRightID"
    ''' <summary>
    ''' Values of zero or below disable every access check in CheckAccess.
    ''' </summary>
    Public Property AccessRightID As Int32 = -1

    ''' <summary>
    ''' Handlers attached to this class's own event only see drop-downs that passed the access
    ''' check; a failed check cancels the base drop-down.
    ''' </summary>
    Public Event BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs)
    Private Sub AccessCheck_BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.BeforeDropDown
        If Not CheckAccess() Then
            e.Cancel = True
            Exit Sub
        End If
        RaiseEvent BeforeDropDown(sender, e)
    End Sub

    Public Event KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
    Private Sub AccessCheck_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Up/Down, Delete and F4 are blocked outright when access fails. Tab is checked silently
        ' and only marked handled, so the key press itself is not suppressed. Every other key is
        ' passed through unchecked.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            If Not CheckAccess() Then
                e.Handled = True
                e.SuppressKeyPress = True
                Exit Sub
            End If
            RaiseEvent KeyDown(sender, e)
        ElseIf e.KeyCode = Keys.Tab Then
            If Not CheckAccess(True) Then
                e.Handled = True
                Exit Sub
            End If
            RaiseEvent KeyDown(sender, e)
        ElseIf e.KeyCode = Keys.Delete Then
            If Not CheckAccess() Then
                e.Handled = True
                e.SuppressKeyPress = True
                Exit Sub
            End If
            RaiseEvent KeyDown(sender, e)
        ElseIf e.KeyCode = Keys.F4 Then
            If Not CheckAccess() Then
                e.Handled = True
                e.SuppressKeyPress = True
                Exit Sub
            End If
            RaiseEvent KeyDown(sender, e)
        Else
            RaiseEvent KeyDown(sender, e)
        End If
    End Sub

    Public Event KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
    ''' <summary>
    ''' Any typed character needs access, so a denied user cannot edit the text even though the
    ''' control stays enabled.
    ''' </summary>
    Private Sub AccessCheck_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If Not CheckAccess() Then
            e.Handled = True
            Exit Sub
        End If
        RaiseEvent KeyPress(sender, e)
    End Sub

    ''' <summary>
    ''' With no positive AccessRightID this always allows. Offline, a message box names the required
    ''' ID and access is denied. Online, the result comes from the users' access controller, with
    ''' Not Silent as its second argument, so Silent=True (Tab) inverts that flag.
    ''' </summary>
    Private Function CheckAccess(Optional Silent As Boolean = False) As Boolean
        If AccessRightID > 0 Then
            If Not ElvaLia.SQLClient.SQLServer.OnLine Then
                MsgBox("Access ID: " & AccessRightID & " required.")

                Return False
            Else
                Return ERP.Users.Access.Controler.OveritOpravneni(AccessRightID, Not Silent)
            End If
        Else
            Return True
        End If
    End Function
#End Region

#Region "VISIBLE - FATHER"
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property ButtonStyle As UIElementButtonStyle
        Set(value As UIElementButtonStyle)
            MyBase.ButtonStyle = value
        End Set
        Get
            Return MyBase.ButtonStyle
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property UseOsThemes As DefaultableBoolean
        Set(value As DefaultableBoolean)
            MyBase.UseOsThemes = DefaultableBoolean.False
        End Set
        Get
            Return DefaultableBoolean.False
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property UseAppStyling As Boolean
        Set(value As Boolean)
            MyBase.UseAppStyling = False
        End Set
        Get
            Return False
        End Get
    End Property


#End Region

#Region "TRANSLATION"
    ''' <summary>
    ''' When False, Translate, Me_NullTextChanged and the Ctrl+click translator all leave NullText
    ''' alone.
    ''' </summary>
    Public Property AutoTranslate As Boolean = True

    ''' <summary>
    ''' Set at the start of Translate; after that, NullText changes no longer update OriginValue or
    ''' DynamicValue.
    ''' </summary>
    Private Property Translated As Boolean = False
    Private Property DynamicValue As Boolean = False
    Private Property OriginValue As String = ""

    Public Sub Translate() Implements ITranslatable.Translate
        Dim isDynamic = True
        ' Marked before the early exit and before any NullText write, so the writes below do not
        ' feed back into Me_NullTextChanged as new original or dynamic values.
        Translated = True
        If DesignMode Or Not AutoTranslate Then Exit Sub
        ' isDynamic is True, so this branch runs only for a dynamic label: it is never looked up,
        ' only shown as "[D]" in _ShowTranslated mode.
        Select Case DynamicValue
            Case isDynamic
                If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                    NullText = "[D]"
                End If
                Exit Sub
            Case Else

        End Select
        ' In the base language the original text is restored. Otherwise the translation stored
        ' under IxlezaLocation and "nulltext" is loaded, falling back to the current text. In
        ' Controler mode the current text is saved instead of loaded.
        Select Case Translator.BasicLanguage = Translator.ActiveLanguage
            Case True
                NullText = OriginValue
            Case Else
                Select Case Translator.EnableTranslationMode
                    Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._TranslateOnDemand
                        NullText = Translator.LoadObject(Me.IxlezaLocation, "nulltext", NullText)
                    Case Translator.TranslatorMode._WriteUntranslated
                        Translator.SaveObject(Me.IxlezaLocation, "nulltext", NullText)
                    Case Else
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Each layout pass resets the border colour, button style and date format, so values set from
    ''' outside are overwritten on the next layout.
    ''' </summary>
    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Me.Appearance.BorderColor = Color.FromArgb(190, 190, 190)
        MyBase.ButtonStyle = UIElementButtonStyle.FlatBorderless
        ICultureDependent_Refresh()
        ' In on-demand mode the control is forced enabled so the Ctrl+click translator can be
        ' reached.
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then Enabled = True
    End Sub

    ''' <summary>
    ''' The first non-empty NullText set before translation becomes OriginValue. A second one marks
    ''' the value dynamic, and Translate then only marks it in DynamicOutput mode. An empty first value leaves
    ''' OriginValue empty, so the next change counts as the first.
    ''' </summary>
    Private Sub Me_NullTextChanged() Handles Me.NullTextChanged
        If Not AutoTranslate Then Exit Sub
        Select Case Translated
            Case False
                If OriginValue.Length = 0 Then
                    OriginValue = NullText
                Else
                    DynamicValue = True
                End If
            Case True
                Exit Sub
        End Select
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' Ctrl+left click works only in on-demand mode; ModifierKeys must equal Control alone, so
        ' Ctrl+Shift does not open it.
        If Not Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then Exit Sub
        If AutoTranslate And Not DynamicValue Then
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                ' The translator is given OriginValue, not the current NullText, and on OK the
                ' text for the active language is reloaded under the "nulltext" key.
                Dim frm = New frmTranslator(Me, "nulltext", OriginValue)
                If frm.ShowDialog() = DialogResult.OK Then
                    NullText = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "nulltext", OriginValue, Translator.ActiveLanguage, True)
                End If
                frm.Dispose()
            End If
        Else
            If AutoTranslate And e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                MsgBox("Dynamic control. Can't be translated outside a code.")
            End If
        End If


    End Sub
#End Region

#Region "LICENCE LEVEL AUTO BEHAVIOUR INFLUENCE"

    ''' <summary>
    ''' -1 means no minimum level. This is only used when LicencesAllowed is empty.
    ''' </summary>
    Public Property LicenceLevel As Licencing.LicenceLevels = -1

    Public Property LicencesAllowed As List(Of Licencing.LicenceLevels) = New List(Of Licencing.LicenceLevels)

    ''' <summary>
    ''' Only ever hides the control and does nothing before the handle is created. A non-empty
    ''' LicencesAllowed takes precedence: the session level must be listed, or -1 must be in the
    ''' list. Otherwise a LicenceLevel above the session level hides it, e.g. LicenceLevel 3 with
    ''' session level 2.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(-1) Then
                    MyBase.Visible = False
                End If
            Else
                If Not LicenceLevel = -1 AndAlso LicenceLevel > Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting True applies the same licence rule as ValidateLicenceLevel, so a disallowed control
    ''' stays hidden whatever is requested. Design mode bypasses the rule.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            If Me.DesignMode Then
                MyBase.Visible = value
            Else
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(-1) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    If LicenceLevel = -1 OrElse LicenceLevel <= Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                End If
            End If
        End Set
    End Property
#End Region

#Region "IMPLEMENTATION INTERFACE I_ICS"
    ''' <summary>
    ''' Backing fields for the change-tracking interface; iICSValueOriginal stays Nothing until
    ''' ICSSaveValue runs.
    ''' </summary>
    Private iICSEnabled As Boolean = False
    Private iICSFieldDescription As String = ""
    Private iICSCaptionControl As Windows.Forms.Control = Nothing
    Private iICSValueOriginal As Object = Nothing
    Public Property ICSEnabled As Boolean
        Get
            Return iICSEnabled
        End Get
        Set(value As Boolean)
            iICSEnabled = value
        End Set
    End Property

    Public Property ICSFieldDescription As String
        Get
            Return iICSFieldDescription
        End Get
        Set(value As String)
            iICSFieldDescription = value
        End Set
    End Property

    Public Property ICSCaptionControl As Windows.Forms.Control
        Get
            Return iICSCaptionControl
        End Get
        Set(value As Windows.Forms.Control)
            iICSCaptionControl = value
        End Set
    End Property

    ''' <summary>
    ''' Snapshots the displayed text, not the Date value. Comparing it with ICSValueNew, which reads
    ''' the live Text, shows whether the user changed the field.
    ''' </summary>
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        iICSValueOriginal = Text
    End Sub

    Public ReadOnly Property ICSValueNew As Object
        Get
            Return Text
        End Get
    End Property

    Public ReadOnly Property ICSValueOriginal As Object
        Get
            Return iICSValueOriginal
        End Get
    End Property



#End Region

#Region "KALENDAR DROPDOWN"
    ''' <summary>
    ''' UseAppStyling and UseOsThemes go through the shadowed setters, which always store False. The
    ''' border ends as None because the second assignment overrides Raised. The new empty
    ''' ContextMenuStrip replaces the base one.
    ''' </summary>
    Sub New()
        MyBase.New()
        DrawFilter = New IDateEditorDrawFilter
        Me.BorderStyle = UIElementBorderStyle.Raised
        Me.UseFlatMode = DefaultableBoolean.True
        UseAppStyling = False
        UseOsThemes = DefaultableBoolean.False
        ButtonStyle = UIElementButtonStyle.FlatBorderless
        Me.BorderStyle = UIElementBorderStyle.None
        ContextMenuStrip = New ContextMenuStrip
    End Sub

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property DateButtons() As DateButtonsCollection
        Get
            Return MyBase.DateButtons
        End Get
    End Property

    ''' <summary>
    ''' The collection is cleared first, so both buttons are always re-added. Captions are
    ''' translated, and the yesterday date is computed from Now at the moment this runs.
    ''' </summary>
    Private Sub CreateDateButtons()
        DateButtons.Clear()
        MyBase.DateButtonAreaVisible = True
        If (Not DateButtons.Exists("TodayBtn")) Then
            Dim dbTodayBtn As DateButton = New DateButton()
            With dbTodayBtn
                .Key = "TodayBtn"
                .Caption = Translator.TranslateObject("Dnes")
                .Action = DateButtonAction.SelectToday
            End With
            DateButtons.Add(dbTodayBtn)
        End If
        If (Not DateButtons.Exists("YesterdayBtn")) Then
            Dim dbYesterdayBtn As DateButton = New DateButton()
            With dbYesterdayBtn
                .Key = "YesterdayBtn"
                .Caption = Translator.TranslateObject("Včera")
                .Action = DateButtonAction.SelectToday
                .Type = DateButtonType.SpecificDate
                .Date = Now.AddDays(-1)
            End With
            DateButtons.Add(dbYesterdayBtn)
        End If
    End Sub

    ''' <summary>
    ''' Runs again whenever the handle is recreated, rebuilding the buttons with the current
    ''' language and date.
    ''' </summary>
    Private Sub IDateEditor_HandleCreated(sender As System.Object, e As System.EventArgs) Handles Me.HandleCreated
        CreateDateButtons()
    End Sub

    Private Sub IDateEditor_Disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
    End Sub
#End Region

#Region "CULTURE"

#Region "SHOPWTIME"
    Dim iShowTime As Boolean = False
    ''' <summary>
    ''' The setter reapplies the format at once, so toggling this takes effect without waiting for a
    ''' layout.
    ''' </summary>
    Property ShowTime As Boolean
        Set(value As Boolean)
            iShowTime = value
            ICultureDependent_Refresh()
        End Set
        Get
            Return iShowTime
        End Get
    End Property

    ''' <summary>
    ''' Builds the display format from the culture's short date pattern, with a space and the short
    ''' time pattern appended when ShowTime is on.
    ''' </summary>
    Private Sub ICultureDependent_Refresh() Implements ICultureDependent.Refresh
        If Not iShowTime Then
            Me.Format = ElvaLia.Culture.DateTime.ShortDate
        Else
            Me.Format = ElvaLia.Culture.DateTime.ShortDate & " " & ElvaLia.Culture.DateTime.ShortTime
        End If
    End Sub
#End Region
#End Region

#End Region

    ''' <summary>Keyboard navigation: the editor (or a part of it) holds the focus.</summary>
    Private ReadOnly Property IKeyboardNavigationSupport_Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            Return Me.ContainsFocus
        End Get
    End Property

    Private ReadOnly Property IKeyboardNavigationSupport_CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            Return Me.CanFocus
        End Get
    End Property

End Class
