''' <summary>
''' Draws and drives a fixed-height search bar made of a text box, optional date or fiscal
''' year/month pickers docked to its right, and painted search, options and history buttons at the
''' far right. Each layout property setter stores its flag, calls SetPadding to recompute the right
''' padding and total width, and then repaints. Mouse handlers keep pressed, hovered and opened
''' flags that the Paint handler reads, and Click maps the pointer onto the same button rectangles.
''' LoadConfig snapshots the registered search settings and merges stored ones the first time it
''' runs. Every search goes through RaiseSearchClick, which saves non-empty text to history and then
''' refills the history list on a background thread.
''' </summary>
Public Class IFormMainBarToolbox
    Implements IKeyboardNavigationSupport, ITranslatable

    ''' <summary>
    ''' Tells whether the month combo offers the "--" entry with value 0. The FiscalMonthAllowsNull
    ''' setter keeps this flag and the combo's item list in step.
    ''' </summary>
    Private iFiscalMonthAllowsNull As Boolean = False

    Public Sub New()
        ' Layout is suspended while the child editors are created and docked, and it is resumed at
        ' the end without forcing an immediate layout pass.
        Me.SuspendLayout()

        ' Double-buffered drawing, done entirely in WM_PAINT, avoids flicker from the bitmap-based
        ' Paint handler. WinForms accepts the Color.Transparent BackColor below only when
        ' transparent back colour support is enabled.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)

        BackColor = Color.Transparent

        ' The options popup is shown without a visible resize grip.
        ToolboxOptions.DropDownResizeHandleStyle = Infragistics.Win.DropDownResizeHandleStyle.None
        ToolboxOptions.DropDownResizeHandleAppearance.BorderColor = Color.Transparent
        ToolboxOptions.DropDownResizeHandleAppearance.BackColor = Color.Transparent

        ' Height is pinned to 28 pixels, which is the height of every painted image and button
        ' rectangle. Width comes from SetPadding.
        MinimumSize = New Size(30, 28)
        MaximumSize = New Size(10000, 28)

        ' The search box fills whatever client area is left by the right-docked pickers and the
        ' right padding that SetPadding reserves for the buttons.
        With FieldSearch
            .Dock = DockStyle.Fill
            .UseAppStyling = False
            .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            .AutoSize = False
            .AutoTranslate = False
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Appearance.FontData.SizeInPoints = 10.0F
            .Appearance.BackColor = Color.Transparent
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .NullTextAppearance.ForeColor = Color.Gray
            .NullText = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Vyhledávání (Ctrl+F)")
            .ShowFocus = False
            ' The Clear button starts hidden. FieldSearch_TextChanged shows it once the box holds
            ' text, and FieldSearch_EditorButtonClick recognises it by its "Clear" key.
            Dim ClearButton As New Infragistics.Win.UltraWinEditors.EditorButton("Clear")
            With ClearButton
                .Text = ""
                .Appearance.Image = My.Resources.S_cross
                .ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
                .Appearance.BackColor = Color.Transparent
                .Appearance.BorderColor = Color.Transparent
                .Visible = False
                .Width = 22
            End With
            .ButtonsRight.Add(ClearButton)
        End With

        Controls.Add(FieldSearch)

        FieldDateFrom = New IDateEditor
        FieldDateTo = New IDateEditor

        With FieldDateFrom
            .Dock = DockStyle.Right
            .Width = 100
            .UseAppStyling = False
            .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            .AutoSize = False
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .NullText = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(není)")
            .Appearance.FontData.SizeInPoints = 10.0F
        End With

        Controls.Add(FieldDateFrom)
        ' Each right-docked field is sent to the back of the z-order after it is added, and
        ' WinForms docks from the back forward, so the field added last ends up rightmost. From
        ' left to right the bar reads: search, date from, date to, month, year, then the padded
        ' button area.
        FieldDateFrom.SendToBack()

        With FieldDateTo
            .Dock = DockStyle.Right
            .Width = 100
            .UseAppStyling = False
            .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            .AutoSize = False
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .NullText = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(není)")
            .Appearance.FontData.SizeInPoints = 10.0F
        End With

        Controls.Add(FieldDateTo)
        FieldDateTo.SendToBack()

        FieldFiscalYear = New IComboEditor
        FieldFiscalMonth = New IComboEditor

        With FieldFiscalMonth
            .Dock = DockStyle.Right
            .Width = 40
            .UseAppStyling = False
            .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            .AutoSize = False
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .NullText = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(není)")
            .Appearance.FontData.SizeInPoints = 10.0F
            .ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
            .UseFlatMode = Infragistics.Win.DefaultableBoolean.True
            .ButtonAppearance.BackColor = Color.Transparent
            .ButtonAppearance.BorderColor = Color.Transparent
            ' DropDown style lets the user type a value as well as pick one from the list.
            .DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        End With

        Controls.Add(FieldFiscalMonth)
        FieldFiscalMonth.SendToBack()

        With FieldFiscalYear
            .Dock = DockStyle.Right
            .Width = 60
            .UseAppStyling = False
            .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            .AutoSize = False
            .Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .NullText = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("(není)")
            .Appearance.FontData.SizeInPoints = 10.0F
            .ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
            .UseFlatMode = Infragistics.Win.DefaultableBoolean.True
            .ButtonAppearance.BackColor = Color.Transparent
            .ButtonAppearance.BorderColor = Color.Transparent
            .DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        End With
        Controls.Add(FieldFiscalYear)
        FieldFiscalYear.SendToBack()

        ' Without the null entry the month list runs from 01 to 12, and 01 ends up selected. The
        ' year list starts on its first entry.
        LoadFiscalMonths(False)
        LoadFiscalYears()

        ' This hides all four pickers and runs SetPadding. It has to come after the fields are
        ' created, because the setter touches each of them.
        DateSelectorType = DateSelectorTypes.None

        ' The options panel becomes the popup's content. The popup's Opening event triggers
        ' LoadConfig the first time it is shown.
        With ToolboxOptions
            .PopupControl = ToolboxOptionsControl
            .UseAppStyling = False
        End With

        ' Each tool is created only when its key is missing from the toolbar manager. A tool that
        ' already exists is neither recreated nor added to the popup's own tool list again.
        If Not ITools.Tools.Exists("HistoryOptions") Then ITools.Tools.Add(New Infragistics.Win.UltraWinToolbars.PopupMenuTool("HistoryOptions"))

        With CType(ITools.Tools("HistoryOptions"), Infragistics.Win.UltraWinToolbars.PopupMenuTool)
            .SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Obvyklé období")

            If Not ITools.Tools.Exists("HistoryOptionsLabel") Then
                Dim HistoryLabel As New Infragistics.Win.UltraWinToolbars.LabelTool("HistoryOptionsLabel")
                HistoryLabel.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Možnosti historie")
                ITools.Tools.Add(HistoryLabel)
                ' The label is placed on the popup by key, after it has been registered with the
                ' manager on the line above.
                .Tools.AddTool("HistoryOptionsLabel")
                HistoryLabel.SharedProps.AppearancesSmall.Appearance.BackColor = Color.WhiteSmoke
                HistoryLabel.SharedProps.AppearancesSmall.Appearance.ForeColor = Color.Gray
            End If

            If Not ITools.Tools.Exists("DatePeriod_Today") Then
                Dim ToolToday As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_Today")
                ToolToday.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Dnes")
                ITools.Tools.Add(ToolToday)
                .Tools.AddTool("DatePeriod_Today")
            End If

            If Not ITools.Tools.Exists("DatePeriod_Yesterday") Then
                Dim ToolYesterday As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_Yesterday")
                ToolYesterday.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Včera")
                ITools.Tools.Add(ToolYesterday)
                .Tools.AddTool("DatePeriod_Yesterday")
            End If

            If Not ITools.Tools.Exists("DatePeriod_LastWeek") Then
                Dim ToolLastWeek As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_LastWeek")
                ToolLastWeek.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední týden")
                ITools.Tools.Add(ToolLastWeek)
                .Tools.AddTool("DatePeriod_LastWeek")
                ' Starts a new separator group, so the week and longer ranges are split visually
                ' from today and yesterday.
                .Tools("DatePeriod_LastWeek").InstanceProps.IsFirstInGroup = True
            End If

            If Not ITools.Tools.Exists("DatePeriod_LastTwoWeeks") Then
                Dim ToolLastTwoWeeks As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_LastTwoWeeks")
                ToolLastTwoWeeks.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Posledních 14 dní")
                ITools.Tools.Add(ToolLastTwoWeeks)
                .Tools.AddTool("DatePeriod_LastTwoWeeks")
            End If

            If Not ITools.Tools.Exists("DatePeriod_LastMonth") Then
                Dim ToolLastMonth As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_LastMonth")
                ToolLastMonth.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední měsíc")
                ITools.Tools.Add(ToolLastMonth)
                .Tools.AddTool("DatePeriod_LastMonth")
            End If

            If Not ITools.Tools.Exists("DatePeriod_LastQuarter") Then
                Dim ToolLastQuarter As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_LastQuarter")
                ToolLastQuarter.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední kvartál")
                ITools.Tools.Add(ToolLastQuarter)
                .Tools.AddTool("DatePeriod_LastQuarter")
            End If

            If Not ITools.Tools.Exists("DatePeriod_LastHalfYear") Then
                Dim ToolLastHalfYear As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_LastHalfYear")
                ToolLastHalfYear.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední půlrok")
                ITools.Tools.Add(ToolLastHalfYear)
                .Tools.AddTool("DatePeriod_LastHalfYear")
            End If

            If Not ITools.Tools.Exists("DatePeriod_LastYear") Then
                Dim ToolLastYear As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_LastYear")
                ToolLastYear.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední rok")
                ITools.Tools.Add(ToolLastYear)
                .Tools.AddTool("DatePeriod_LastYear")
            End If

            If Not ITools.Tools.Exists("DatePeriod_FromStartOfMonth") Then
                Dim ToolFromStartOfMonth As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_FromStartOfMonth")
                ToolFromStartOfMonth.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Od začátku měsíce")
                ITools.Tools.Add(ToolFromStartOfMonth)
                .Tools.AddTool("DatePeriod_FromStartOfMonth")
                ' Another group begins here for the ranges anchored at the start of the current
                ' month or year.
                .Tools("DatePeriod_FromStartOfMonth").InstanceProps.IsFirstInGroup = True
            End If

            If Not ITools.Tools.Exists("DatePeriod_FromStartOfYear") Then
                Dim ToolFromStartOfYear As New Infragistics.Win.UltraWinToolbars.ButtonTool("DatePeriod_FromStartOfYear")
                ToolFromStartOfYear.SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Od začátku roku")
                ITools.Tools.Add(ToolFromStartOfYear)
                .Tools.AddTool("DatePeriod_FromStartOfYear")
            End If
        End With

        ' Captions are reapplied through the same routine that Translate uses. This also covers
        ' tools that already existed and therefore skipped the caption assignments above.
        TranslateHistoryToolbar()

        Ct.PopupControl = Lst

        ' Runs again now that every field exists. It also assigns Width, which raises Resize and
        ' sizes the history list.
        SetPadding()

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Rebuilds the month list from scratch. The loop's index-0 pass adds the "--" entry with value
    ''' 0 only when AllowNull is set. The other passes add 1 to 12 shown with two digits, e.g. 3
    ''' appears as 03.
    ''' </summary>
    Private Sub LoadFiscalMonths(AllowNull As Boolean)
        Dim defM As Integer = 0
        With FieldFiscalMonth

            .Items.Clear()
            For i As Integer = 0 To 12
                If i = 0 Then
                    If AllowNull Then
                        .Items.Add(0, "--")
                    End If
                Else
                    .Items.Add(i, Format(i, "#00"))
                End If
            Next
            ' If nothing is selected after the reload, the first item is chosen: "--" when
            ' AllowNull is set, otherwise 01. FiscalMonth and SQL_GetDateQry read SelectedItem
            ' directly, so there must always be a selection.
            If .SelectedItem Is Nothing Then
                If .Items.Count > 0 Then .SelectedIndex = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the year combo from 2000 through five years past the current year, so with the clock
    ''' in year Y it holds 2000 to Y+5. It starts on 2000, not on the current year. Items are
    ''' appended without clearing, so a second call would add a second copy of every year.
    ''' </summary>
    Private Sub LoadFiscalYears()

        Dim max As Integer = Now.Year + 5
        For y As Integer = 2000 To max
            FieldFiscalYear.Items.Add(y, Format(y, "#0000"))
        Next
        FieldFiscalYear.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Each caption is set only when its tool exists, so keys that have not been created are
    ''' skipped. Translate reuses this routine to refresh captions in the current language.
    ''' </summary>
    Private Sub TranslateHistoryToolbar()
        If ITools.Tools.Exists("HistoryOptions") Then ITools.Tools("HistoryOptions").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Obvyklé období")
        If ITools.Tools.Exists("HistoryOptionsLabel") Then ITools.Tools("HistoryOptionsLabel").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Možnosti historie")


        If ITools.Tools.Exists("DatePeriod_Today") Then ITools.Tools("DatePeriod_Today").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Dnes")
        If ITools.Tools.Exists("DatePeriod_Yesterday") Then ITools.Tools("DatePeriod_Yesterday").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Včera")
        If ITools.Tools.Exists("DatePeriod_LastWeek") Then ITools.Tools("DatePeriod_LastWeek").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední týden")
        If ITools.Tools.Exists("DatePeriod_LastTwoWeeks") Then ITools.Tools("DatePeriod_LastTwoWeeks").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Posledních 14 dní")
        If ITools.Tools.Exists("DatePeriod_LastMonth") Then ITools.Tools("DatePeriod_LastMonth").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední měsíc")
        If ITools.Tools.Exists("DatePeriod_LastQuarter") Then ITools.Tools("DatePeriod_LastQuarter").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední kvartál")
        If ITools.Tools.Exists("DatePeriod_LastHalfYear") Then ITools.Tools("DatePeriod_LastHalfYear").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední půlrok")
        If ITools.Tools.Exists("DatePeriod_LastYear") Then ITools.Tools("DatePeriod_LastYear").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední rok")


        If ITools.Tools.Exists("DatePeriod_FromStartOfMonth") Then ITools.Tools("DatePeriod_FromStartOfMonth").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Od začátku měsíce")
        If ITools.Tools.Exists("DatePeriod_FromStartOfYear") Then ITools.Tools("DatePeriod_FromStartOfYear").SharedProps.Caption = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Od začátku roku")

    End Sub


#Region " Destructor "
    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        DestroyControls()
    End Sub
#End Region

    ''' <summary>
    ''' Disposes the child editors, the options popup and panel, the toolbar manager and the history
    ''' list. It runs from the Disposed handler above.
    ''' </summary>
    Private Sub DestroyControls()
        FieldSearch.Dispose()

        FieldDateFrom.Dispose()
        FieldDateTo.Dispose()
        FieldFiscalYear.Dispose()
        FieldFiscalMonth.Dispose()
        ToolboxOptions.Dispose()

        ToolboxOptionsControl.Dispose()
        ITools.Dispose()
        Ct.Dispose()

        Lst.Dispose()

        SearchColumnsText.Clear()
        SearchColumnsText.Clear()

    End Sub


    ''' <summary>
    ''' Hidden from the designer and not serialized. Writing the value changes the box text
    ''' directly, which fires FieldSearch_TextChanged and updates the Clear button.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SearchText() As String
        Get
            Return FieldSearch.Text
        End Get
        Set(ByVal value As String)
            FieldSearch.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the editor value through as Object, so callers may receive Nothing or a date.
    ''' Assigning it fires DateEditorFrom_ValueChanged, which can move DateTo forward.
    ''' </summary>
    Public Property DateFrom() As Object
        Get
            Return FieldDateFrom.Value
        End Get
        Set(ByVal value As Object)
            FieldDateFrom.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning it fires DateEditorTo_ValueChanged, which can pull DateFrom back so that From
    ''' never exceeds To.
    ''' </summary>
    Public Property DateTo() As Object
        Get
            Return FieldDateTo.Value
        End Get
        Set(ByVal value As Object)
            FieldDateTo.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the value of the selected combo item. The setter scans the items one by one and
    ''' leaves the selection unchanged when no item holds the given year; for example, 1999 is
    ''' ignored because the list starts at 2000.
    ''' </summary>
    Public Property FiscalYear() As Integer
        Get
            Return CInt(FieldFiscalYear.SelectedItem.DataValue)
        End Get
        Set(ByVal value As Integer)
            Dim msize As Integer = FieldFiscalYear.Items.Count

            For i As Integer = 0 To msize - 1
                If FieldFiscalYear.Items.Item(i).DataValue = value Then
                    FieldFiscalYear.SelectedIndex = i
                    Return
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lookup as FiscalYear. Assigning 0 selects "--" only while
    ''' FiscalMonthAllowsNull is on; otherwise no item matches and the current month stays selected.
    ''' </summary>
    Public Property FiscalMonth() As Integer
        Get
            Return CInt(FieldFiscalMonth.SelectedItem.DataValue)
        End Get
        Set(ByVal value As Integer)
            Dim msize As Integer = FieldFiscalMonth.Items.Count

            For i As Integer = 0 To msize - 1
                If FieldFiscalMonth.Items.Item(i).DataValue = value Then
                    FieldFiscalMonth.SelectedIndex = i
                    Return
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Toggling this rebuilds the month list, which picks the first item if the reload leaves
    ''' nothing selected.
    ''' </summary>
    Public Property FiscalMonthAllowsNull() As Boolean
        Get
            Return iFiscalMonthAllowsNull
        End Get
        Set(ByVal value As Boolean)
            iFiscalMonthAllowsNull = value
            LoadFiscalMonths(value)
        End Set
    End Property

    ''' <summary>
    ''' Backing fields for the layout properties below. Each setter stores its value before calling
    ''' SetPadding, because SetPadding reads these values back through the property getters.
    ''' </summary>
    Private iViewSearch As Boolean = True
    Private iDateSelectorSwitchable As DateSelectorTypes = DateSelectorTypes.None
    Private iDateSelectorType As DateSelectorTypes = DateSelectorTypes.None

    Private iViewOptionsButton As Boolean = True
    Private iViewHistoryButton As Boolean = True


    Public Property ViewSearch() As Boolean
        Get
            Return iViewSearch
        End Get
        Set(ByVal value As Boolean)
            iViewSearch = value
            ' Hiding the box leaves the pickers docked on the right. SetPadding then drops the 180
            ' pixels it reserves for the box, so the whole bar narrows.
            FieldSearch.Visible = value
            SetPadding()
            Me.Invalidate()
        End Set
    End Property

    Public Property DateSelectorSwitchable() As DateSelectorTypes
        Get
            Return iDateSelectorSwitchable
        End Get
        Set(ByVal value As DateSelectorTypes)
            iDateSelectorSwitchable = value
            SetPadding()
            Me.Invalidate()
        End Set
    End Property

    Public Property DateSelectorType() As DateSelectorTypes
        Get
            Return iDateSelectorType
        End Get
        Set(ByVal value As DateSelectorTypes)
            ' Stored first because SetPadding and the ViewHistoryButton getter both read the new
            ' type through the property.
            iDateSelectorType = value

            ' Shows exactly the pickers each type needs. SingleDateFromToNow shows only the start
            ' date, because SQL_GetDateQry always uses the current time as the end of that range.
            Select Case value
                Case DateSelectorTypes.None
                    FieldDateFrom.Visible = False
                    FieldDateTo.Visible = False
                    FieldFiscalMonth.Visible = False
                    FieldFiscalYear.Visible = False

                Case DateSelectorTypes.SingleDate
                    FieldDateFrom.Visible = True
                    FieldDateTo.Visible = False
                    FieldFiscalMonth.Visible = False
                    FieldFiscalYear.Visible = False

                Case DateSelectorTypes.FromToDate
                    FieldDateFrom.Visible = True
                    FieldDateTo.Visible = True
                    FieldFiscalMonth.Visible = False
                    FieldFiscalYear.Visible = False

                Case DateSelectorTypes.Year
                    FieldDateFrom.Visible = False
                    FieldDateTo.Visible = False
                    FieldFiscalMonth.Visible = False
                    FieldFiscalYear.Visible = True

                Case DateSelectorTypes.YearMonth
                    FieldDateFrom.Visible = False
                    FieldDateTo.Visible = False
                    FieldFiscalMonth.Visible = True
                    FieldFiscalYear.Visible = True

                Case DateSelectorTypes.SingleDateFromToNow
                    FieldDateFrom.Visible = True
                    FieldDateTo.Visible = False
                    FieldFiscalMonth.Visible = False
                    FieldFiscalYear.Visible = False

            End Select

            SetPadding()
            Me.Invalidate()

        End Set
    End Property

    ''' <summary>
    ''' Changing this flag moves the history rectangle's neighbour and changes the padding, so
    ''' relayout and repaint follow.
    ''' </summary>
    Public Property ViewOptionsButton() As Boolean
        Get
            Return iViewOptionsButton
        End Get
        Set(ByVal value As Boolean)
            iViewOptionsButton = value
            SetPadding()
            Me.Invalidate()
        End Set
    End Property

    Public Property ViewHistoryButton() As Boolean
        Get

            ' The history button only exists for FromToDate, SingleDate and SingleDateFromToNow.
            ' For every other type the getter reports False, whatever flag is stored.
            If Not (DateSelectorType = DateSelectorTypes.FromToDate) And Not (DateSelectorType = DateSelectorTypes.SingleDate) And Not (DateSelectorType = DateSelectorTypes.SingleDateFromToNow) Then
                Return False
            Else
                Return iViewHistoryButton
            End If

        End Get
        Set(ByVal value As Boolean)
            ' The setter also stores False when the current type has no history button. Set
            ' DateSelectorType before ViewHistoryButton; in the reverse order, a True assigned
            ' while the type is None is lost.
            If Not (DateSelectorType = DateSelectorTypes.FromToDate) And Not (DateSelectorType = DateSelectorTypes.SingleDate) And Not (DateSelectorType = DateSelectorTypes.SingleDateFromToNow) Then
                iViewHistoryButton = False
            Else
                iViewHistoryButton = value
            End If

            SetPadding()
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A save request from the options panel persists the current search option, default range and
    ''' column flags.
    ''' </summary>
    Private Sub ToolboxOptionsControl_ConfigurationSave() Handles ToolboxOptionsControl.ConfigurationSave
        SaveConfig()
    End Sub

    ''' <summary>
    ''' Replays the snapshot taken by LoadConfig, then calls the persistence layer with Nothing
    ''' instead of a configuration object.
    ''' </summary>
    Private Sub ToolboxOptionsControl_ConfigurationReset() Handles ToolboxOptionsControl.ConfigurationReset
        Dim ControlToSave As Core.UI.Controls.IFormMainBarToolbox = Me
        ResetConfig()
        Core.UI.Controls.Persistence.FormHeaderTools.ConfigurationSave(ControlToSave, Nothing)
    End Sub

    ''' <summary>
    ''' Snapshot of the search option, default range and column flags as they stood before stored
    ''' settings were merged; ResetConfig replays it. It stays Nothing until LoadConfig gets past
    ''' its guards.
    ''' </summary>
    Private ConfigBackup As IFormMainBarSearchConfiguration = Nothing

    ''' <summary>
    ''' Set in LoadConfig's Finally block, so a load that threw still counts as done and is not
    ''' retried.
    ''' </summary>
    Private ConfigLoaded As Boolean = False
    ''' <summary>
    ''' Merges persisted settings into the column flags once per instance. The hidden-control return
    ''' happens before the Try, so ConfigLoaded stays False and a later call, such as the one from
    ''' the options popup's Opening event, tries again.
    ''' </summary>
    Public Sub LoadConfig()
        If Not Me.Visible Then Return
        If ConfigLoaded Then Return
        Try

            ' The snapshot is taken once, before the stored settings are merged. It therefore
            ' holds the flags the host code registered through AddSearchColumn and AddDateColumn.
            If ConfigBackup Is Nothing Then
                ConfigBackup = New IFormMainBarSearchConfiguration

                With ConfigBackup

                    .DefaultSearchOptions = DefaultSearchOptions
                    .DefaultDateRangePeriod = StartDateRange
                    For Each column As SearchColumn In SearchColumnsText
                        If column.Active Then
                            .ActiveTextSearchColumns.Add(column.KeyNormalized)
                        Else
                            .InActiveTextSearchColumns.Add(column.KeyNormalized)
                        End If
                    Next
                    For Each column As SearchColumn In SearchColumnsDate
                        If column.Active Then
                            .ActiveDateSearchColumns.Add(column.KeyNormalized)
                        Else
                            .InActiveDateSearchColumns.Add(column.KeyNormalized)
                        End If
                    Next
                End With

                Dim Config As IFormMainBarSearchConfiguration = Core.UI.Controls.Persistence.FormHeaderTools.ConfigurationLoad(Me)

                ' Active lists are applied before inactive ones, so a key that appears in both
                ' ends up inactive. Columns whose normalized key is in neither list keep their
                ' current flag.
                If Config.IsValid Then
                    With Config
                        Me.ToolboxOptionsControl.optSearchMethod.CheckedItem = ToolboxOptionsControl.optSearchMethod.Items.Item(.DefaultSearchOptions)
                        LoadPredefinedDateRanges(.DefaultDateRangePeriod)
                        ' A stored _notset range leaves StartDateRange and the date editors as
                        ' they were. Any other value is assigned, and the assignment immediately
                        ' rewrites both date editors.
                        If .DefaultDateRangePeriod <> Enums.StartDateRanges._notset Then StartDateRange = .DefaultDateRangePeriod
                        For Each column As String In .ActiveTextSearchColumns
                            For Each rcol As SearchColumn In SearchColumnsText
                                If rcol.KeyNormalized = column Then
                                    rcol.Active = True
                                End If
                            Next
                        Next
                        For Each column As String In .ActiveDateSearchColumns
                            For Each rcol As SearchColumn In SearchColumnsDate
                                If rcol.KeyNormalized = column Then
                                    rcol.Active = True
                                End If
                            Next
                        Next
                        For Each column As String In .InActiveTextSearchColumns
                            For Each rcol As SearchColumn In SearchColumnsText
                                If rcol.KeyNormalized = column Then
                                    rcol.Active = False
                                End If
                            Next
                        Next
                        For Each column As String In .InActiveDateSearchColumns
                            For Each rcol As SearchColumn In SearchColumnsDate
                                If rcol.KeyNormalized = column Then
                                    rcol.Active = False
                                End If
                            Next
                        Next
                    End With
                Else
                    ' Without a valid stored configuration, only the range combo is filled, with
                    ' the current StartDateRange preselected.
                    LoadPredefinedDateRanges(StartDateRange)
                End If

            End If


        Catch ex As Exception

        Finally
            ' Runs after success and after any exception, which the empty Catch swallows.
            ConfigLoaded = True

        End Try
    End Sub

    ''' <summary>
    ''' Replays the snapshot using the same merge order as LoadConfig. It does nothing before
    ''' LoadConfig has taken a snapshot. It never touches StartDateRange or the date editors, only
    ''' the range combo and the column flags.
    ''' </summary>
    Private Sub ResetConfig()
        If Not ConfigBackup Is Nothing Then
            With ConfigBackup
                Me.ToolboxOptionsControl.optSearchMethod.CheckedItem = ToolboxOptionsControl.optSearchMethod.Items.Item(.DefaultSearchOptions)
                LoadPredefinedDateRanges(.DefaultDateRangePeriod)
                For Each column As String In .ActiveTextSearchColumns
                    For Each rcol As SearchColumn In SearchColumnsText
                        If rcol.KeyNormalized = column Then
                            rcol.Active = True
                        End If
                    Next
                Next
                For Each column As String In .ActiveDateSearchColumns
                    For Each rcol As SearchColumn In SearchColumnsDate
                        If rcol.KeyNormalized = column Then
                            rcol.Active = True
                        End If
                    Next
                Next
                For Each column As String In .InActiveTextSearchColumns
                    For Each rcol As SearchColumn In SearchColumnsText
                        If rcol.KeyNormalized = column Then
                            rcol.Active = False
                        End If
                    Next
                Next
                For Each column As String In .InActiveDateSearchColumns
                    For Each rcol As SearchColumn In SearchColumnsDate
                        If rcol.KeyNormalized = column Then
                            rcol.Active = False
                        End If
                    Next
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Builds a fresh configuration from the current state and hands it to the persistence layer,
    ''' listing every registered column under active or inactive by its normalized key.
    ''' </summary>
    Private Sub SaveConfig()
        Dim ControlToSave As Core.UI.Controls.IFormMainBarToolbox = Me

        Dim Config As New IFormMainBarSearchConfiguration

        With Config
            .DefaultSearchOptions = Me.SelectedSearchOptions
            ' Requires a selected item in the range combo, which exists once
            ' LoadPredefinedDateRanges has filled it with a selection.
            .DefaultDateRangePeriod = CType(Me.ToolboxOptionsControl.cboLastPeriod.SelectedItem.DataValue, Enums.StartDateRanges)
            For Each column As SearchColumn In SearchColumnsText
                If column.Active Then
                    .ActiveTextSearchColumns.Add(column.KeyNormalized)
                Else
                    .InActiveTextSearchColumns.Add(column.KeyNormalized)
                End If
            Next
            For Each column As SearchColumn In SearchColumnsDate
                If column.Active Then
                    .ActiveDateSearchColumns.Add(column.KeyNormalized)
                Else
                    .InActiveDateSearchColumns.Add(column.KeyNormalized)
                End If
            Next
        End With

        Core.UI.Controls.Persistence.FormHeaderTools.ConfigurationSave(ControlToSave, Config)
    End Sub


    ''' <summary>
    ''' Refills the range combo with a fixed subset of StartDateRanges, captioned by the Translator,
    ''' and selects one by value. The complete-period ranges, ThisWeek, ThisQuarter and
    ''' ThisSixMonths are handled by SetStartDateRange but are not offered here.
    ''' </summary>
    Private Sub LoadPredefinedDateRanges(Selected As Enums.StartDateRanges)
        With Me.ToolboxOptionsControl.cboLastPeriod
            .Items.Clear()
            .Items.Add(Enums.StartDateRanges._notset, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges._notset))
            .Items.Add(Enums.StartDateRanges.LastDay, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastDay))
            .Items.Add(Enums.StartDateRanges.Yesterday, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.Yesterday))
            .Items.Add(Enums.StartDateRanges.LastWeek, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastWeek))
            .Items.Add(Enums.StartDateRanges.LastTwoWeeks, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastTwoWeeks))
            .Items.Add(Enums.StartDateRanges.LastMonth, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastMonth))
            .Items.Add(Enums.StartDateRanges.LastQuarter, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastQuarter))
            .Items.Add(Enums.StartDateRanges.LastSixMonths, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastSixMonths))
            .Items.Add(Enums.StartDateRanges.LastYear, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.LastYear))
            .Items.Add(Enums.StartDateRanges.ThisMonth, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.ThisMonth))
            .Items.Add(Enums.StartDateRanges.ThisYear, Ixleza.ERP.Culture.Translation.Translator.EnumItem(Enums.StartDateRanges.ThisYear))

            .Value = Selected
        End With

    End Sub

    ''' <summary>
    ''' Computes two totals: the right padding that keeps the docked fields clear of the painted
    ''' buttons, and the control width. For example, with options, history, search box and
    ''' FromToDate, the padding right is 1 + 31 + 26 + 26 = 84 and the width is 31 + 26 + 26 + 180 +
    ''' 200 + 2 = 465.
    ''' </summary>
    Private Sub SetPadding()

        Dim mWidthControls As Integer = GetButtonSearchRectangle.Width
        Dim mWidthSearchBox As Integer = 1

        mWidthSearchBox += GetButtonSearchRectangle.Width ' Search button rectangle

        If (ViewOptionsButton) Then
            mWidthSearchBox += GetButtonOptionsRectangle.Width
            mWidthControls += GetButtonOptionsRectangle.Width
        End If

        ' Read through the getter, so a selector type without history adds no history width even
        ' when True is stored.
        If (ViewHistoryButton) Then
            mWidthSearchBox += GetButtonHistoryRectangle.Width
            mWidthControls += GetButtonHistoryRectangle.Width
        End If


        'Set padding - just outside button
        Padding = New Padding(3, 2, mWidthSearchBox, 2)

        ' 180 pixels for the search box. The cases below match the picker widths set in the
        ' constructor: 100 per date editor, 60 for year and 40 for month, so YearMonth gets 100.
        If ViewSearch Then mWidthControls += 180

        Select Case DateSelectorType
            Case DateSelectorTypes.None
                mWidthControls += 0
            Case DateSelectorTypes.SingleDate
                mWidthControls += 100
            Case DateSelectorTypes.FromToDate
                mWidthControls += 200
            Case DateSelectorTypes.Year
                mWidthControls += 60
            Case DateSelectorTypes.YearMonth
                mWidthControls += 100
            Case DateSelectorTypes.SingleDateFromToNow
                mWidthControls += 100
        End Select

        ' Assigning Width raises Resize, which keeps the history list as wide as the bar.
        Me.Width = mWidthControls + 2


    End Sub


    ''' <summary>
    ''' Hidden from the designer and from IntelliSense, and never serialized, since SetPadding
    ''' recomputes it whenever a layout property changes.
    ''' </summary>
    <ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(value As Padding)
            MyBase.Padding = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the base collection unchanged but keeps it out of the property grid and out of
    ''' designer serialization.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Shadows ReadOnly Property Controls As Control.ControlCollection
        Get
            Return MyBase.Controls
        End Get
    End Property

    ''' <summary>
    ''' Paints back to front: a 3-pixel left cap, the tiled middle, then each visible button in its
    ''' pressed, hover or normal look. Button images go into the rectangles returned by the
    ''' GetButton functions, so hit testing and painting share one geometry.
    ''' </summary>
    Private Sub IFormSearchField_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using Pict As Bitmap = My.Resources.SF_left_normal
            e.Graphics.DrawImageUnscaled(Pict, New Rectangle(0, 0, 3, 28))
        End Using


        Using Pict As Bitmap = My.Resources.SF_middle_normal
            Using bEx As New TextureBrush(Pict)
                ' The tiled middle stops 31 pixels short of the right edge, where the search
                ' button image is drawn. The options and history buttons are painted over it.
                e.Graphics.FillRectangle(bEx, New Rectangle(3, 0, Width - 3 - 31, 28))
            End Using
        End Using

        If IsPressedButtonSearch Then
            Using Pict As Bitmap = My.Resources.SF_button_pressed
                e.Graphics.DrawImageUnscaled(Pict, GetButtonSearchRectangle)
            End Using
        Else
            If IsHoveredButtonSearch Then
                Using Pict As Bitmap = My.Resources.SF_button_hover
                    e.Graphics.DrawImageUnscaled(Pict, GetButtonSearchRectangle)
                End Using
            Else
                Using Pict As Bitmap = My.Resources.SF_button_normal
                    e.Graphics.DrawImageUnscaled(Pict, GetButtonSearchRectangle)
                End Using
            End If
        End If

        If ViewOptionsButton Then

            ' The pressed look also stays while the options popup is open. IsOpenedButtonOptions
            ' tracks this from the popup's Opened and Closed events.
            If IsPressedButtonOptions Or IsOpenedButtonOptions Then
                Using Pict As Bitmap = My.Resources.SF_button_mid_pressed
                    Using bEx As New TextureBrush(Pict)
                        e.Graphics.FillRectangle(bEx, GetButtonOptionsRectangle)
                    End Using
                End Using
            Else
                If IsHoveredButtonOptions Then
                    Using Pict As Bitmap = My.Resources.SF_button_mid_hover
                        Using bEx As New TextureBrush(Pict)
                            e.Graphics.FillRectangle(bEx, GetButtonOptionsRectangle)
                        End Using
                    End Using
                Else
                    Using Pict As Bitmap = My.Resources.SF_button_mid_normal
                        Using bEx As New TextureBrush(Pict)
                            e.Graphics.FillRectangle(bEx, GetButtonOptionsRectangle)
                        End Using
                    End Using

                End If
            End If
            ' Draws a light grey one-pixel separator at the button's left edge, inset one pixel at
            ' the top and bottom.
            Using p2e As New Pen(Color.FromArgb(200, 200, 200))
                e.Graphics.DrawLine(p2e, GetButtonOptionsRectangle.Left, 1, GetButtonOptionsRectangle.Left, Height - 2)
            End Using

            Using Pict As Bitmap = My.Resources.SF_button_Settings
                e.Graphics.DrawImage(Pict, GetButtonOptionsRectangle.Left + 5, 6, 16, 16)
            End Using

        End If


        If ViewHistoryButton Then

            ' Same scheme as the options button. The opened flag comes from the toolbar manager's
            ' AfterToolDropdown and AfterToolCloseup events.
            If IsPressedButtonHistory Or IsOpenedButtonHistory Then
                Using Pict As Bitmap = My.Resources.SF_button_mid_pressed
                    Using bEx As New TextureBrush(Pict)
                        e.Graphics.FillRectangle(bEx, GetButtonHistoryRectangle)
                    End Using
                End Using
            Else
                If IsHoveredButtonHistory Then
                    Using Pict As Bitmap = My.Resources.SF_button_mid_hover
                        Using bEx As New TextureBrush(Pict)
                            e.Graphics.FillRectangle(bEx, GetButtonHistoryRectangle)
                        End Using
                    End Using
                Else
                    Using Pict As Bitmap = My.Resources.SF_button_mid_normal
                        Using bEx As New TextureBrush(Pict)
                            e.Graphics.FillRectangle(bEx, GetButtonHistoryRectangle)
                        End Using
                    End Using

                End If
            End If

            Using p2e As New Pen(Color.FromArgb(200, 200, 200))
                e.Graphics.DrawLine(p2e, GetButtonHistoryRectangle.Left, 1, GetButtonHistoryRectangle.Left, Height - 2)
            End Using

            Using Pict As Bitmap = My.Resources.SF_button_History
                e.Graphics.DrawImageUnscaled(Pict, GetButtonHistoryRectangle.Left + 5, 6, 16, 16)

            End Using

        End If
    End Sub

    ''' <summary>
    ''' Keeps the history list exactly as wide as the bar.
    ''' </summary>
    Private Sub IFormPathNavigator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Lst.Width = Me.Width
    End Sub

    ''' <summary>
    ''' The search button always takes the rightmost 31 by 28 pixels. Its X moves with Width, so
    ''' these rectangles are recomputed on every call rather than stored.
    ''' </summary>
    Private Function GetButtonSearchRectangle() As Rectangle

        Dim mButtonPosition As Integer = 0
        GetButtonSearchRectangle = New Rectangle(Width - 31, 0, 31, 28)

        Return GetButtonSearchRectangle
    End Function
    ''' <summary>
    ''' Sits directly left of the search button. With Width 465 it starts at X 408 and is 26 pixels
    ''' wide.
    ''' </summary>
    Private Function GetButtonHistoryRectangle() As Rectangle

        Dim mButtonPosition As Integer = 0

        mButtonPosition += GetButtonSearchRectangle.Width

        GetButtonHistoryRectangle = New Rectangle(Width - mButtonPosition - 26, 0, 26, 28)

        Return GetButtonHistoryRectangle
    End Function

    ''' <summary>
    ''' Sits left of the history button when that is shown, otherwise directly left of the search
    ''' button, which is the same slot the history rectangle reports. With Width 465 it starts at X
    ''' 382 when history is shown and at X 408 when it is not.
    ''' </summary>
    Private Function GetButtonOptionsRectangle() As Rectangle

        Dim mButtonPosition As Integer = 0

        mButtonPosition += GetButtonSearchRectangle.Width

        If ViewHistoryButton Then mButtonPosition += GetButtonHistoryRectangle.Width

        GetButtonOptionsRectangle = New Rectangle(Width - mButtonPosition - 26, 0, 26, 28)

        Return GetButtonOptionsRectangle
    End Function

    ''' <summary>
    ''' Pressed flags are set from hit tests on all three rectangles whatever their visibility;
    ''' Paint draws only the visible buttons.
    ''' </summary>
    Private Sub CaptionButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If GetButtonSearchRectangle.Contains(e.Location) Then
            IsPressedButtonSearch = True
        Else
            IsPressedButtonSearch = False
        End If

        If GetButtonOptionsRectangle.Contains(e.Location) Then
            IsPressedButtonOptions = True
        Else
            IsPressedButtonOptions = False
        End If

        If GetButtonHistoryRectangle.Contains(e.Location) Then
            IsPressedButtonHistory = True
        Else
            IsPressedButtonHistory = False
        End If

        Invalidate()
    End Sub

    Private Sub Me_Click(sender As Object, e As EventArgs) Handles Me.Click
        ' Uses the current cursor position in client coordinates, since Click carries no location.
        If GetButtonSearchRectangle.Contains(PointToClient(Control.MousePosition)) Then
            RaiseSearchClick()
        End If

        ' The visibility checks matter because hidden buttons still report rectangles. With
        ' history hidden, the options and history rectangles coincide.
        If GetButtonOptionsRectangle.Contains(PointToClient(Control.MousePosition)) And ViewOptionsButton Then

            ' The options panel opens at the bar's bottom-left corner in screen coordinates and is
            ' made as wide as the bar.
            Dim outY As Point = New Point(0, Me.Height - 1)

            ToolboxOptionsControl.Width = Me.Width

            ToolboxOptions.Show(Me.PointToScreen(outY))
        End If

        If GetButtonHistoryRectangle.Contains(PointToClient(Control.MousePosition)) And ViewHistoryButton Then

            ' The history menu opens below the history button's bottom-left corner.
            Dim outY As Point = Me.PointToScreen(New Point(GetButtonHistoryRectangle.Location.X, GetButtonHistoryRectangle.Location.Y + GetButtonHistoryRectangle.Height - 1))

            ITools.ShowPopup("HistoryOptions", Me, outY)

        End If
    End Sub

    ''' <summary>
    ''' Releasing the mouse anywhere over the control clears every pressed flag. Click does not read
    ''' these flags.
    ''' </summary>
    Private Sub Me_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        IsPressedButtonSearch = False
        IsPressedButtonOptions = False
        IsPressedButtonHistory = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Visual state flags read only by the Paint handler. Pressed flags come from MouseDown and
    ''' MouseUp, hovered flags from MouseEnter, MouseMove and MouseLeave, and opened flags from the
    ''' popup and toolbar events.
    ''' </summary>
    Private IsPressedButtonSearch As Boolean = False
    Private IsHoveredButtonSearch As Boolean = False
    Private IsPressedButtonOptions As Boolean = False
    Private IsHoveredButtonOptions As Boolean = False
    Private IsOpenedButtonOptions As Boolean = False


    Private IsPressedButtonHistory As Boolean = False
    Private IsHoveredButtonHistory As Boolean = False
    Private IsOpenedButtonHistory As Boolean = False


    Private Sub Me_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' Uses the same hit test as MouseMove, so the hover look is correct as soon as the pointer
        ' enters over a button.
        If GetButtonSearchRectangle.Contains(PointToClient(Control.MousePosition)) Then
            IsHoveredButtonSearch = True
        Else
            IsHoveredButtonSearch = False
        End If

        If GetButtonOptionsRectangle.Contains(PointToClient(Control.MousePosition)) Then
            IsHoveredButtonOptions = True
        Else
            IsHoveredButtonOptions = False
        End If

        If GetButtonHistoryRectangle.Contains(PointToClient(Control.MousePosition)) Then
            IsHoveredButtonHistory = True
        Else
            IsHoveredButtonHistory = False
        End If


        Invalidate()
    End Sub

    Private Sub Me_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        IsHoveredButtonSearch = False

        IsHoveredButtonOptions = False

        IsHoveredButtonHistory = False

        Invalidate()
    End Sub

    ''' <summary>
    ''' Recomputes all three hover flags and invalidates the whole control on every move.
    ''' </summary>
    Private Sub Me_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If GetButtonSearchRectangle.Contains(PointToClient(Control.MousePosition)) Then
            IsHoveredButtonSearch = True
        Else
            IsHoveredButtonSearch = False
        End If

        If GetButtonOptionsRectangle.Contains(PointToClient(Control.MousePosition)) Then
            IsHoveredButtonOptions = True
        Else
            IsHoveredButtonOptions = False
        End If

        If GetButtonHistoryRectangle.Contains(PointToClient(Control.MousePosition)) Then
            IsHoveredButtonHistory = True
        Else
            IsHoveredButtonHistory = False
        End If

        Invalidate()
    End Sub

    Private Sub Field_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FieldSearch.KeyPress
        ' Keys.Return is 13, the character code of Enter. Enter either runs the search or moves
        ' focus to the first picker the current selector type shows.
        If Asc(e.KeyChar) = Keys.Return Then
            Select Case DateSelectorType
                Case DateSelectorTypes.None
                    RaiseSearchClick()

                Case DateSelectorTypes.FromToDate, DateSelectorTypes.SingleDate, DateSelectorTypes.SingleDateFromToNow
                    FieldDateFrom.Focus()

                Case DateSelectorTypes.Year, DateSelectorTypes.YearMonth
                    FieldFiscalYear.Focus()

            End Select


        End If
    End Sub

    Private Sub IFormSearchField_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' Focus given to the bar itself is forwarded to the search box.
        FieldSearch.Focus()
    End Sub

    Private Sub FieldSearch_TextChanged(sender As Object, e As EventArgs) Handles FieldSearch.TextChanged
        ' The Clear button is visible exactly while the box holds text.
        If FieldSearch.Text.Length > 0 Then
            FieldSearch.ButtonsRight("Clear").Visible = True
        Else
            FieldSearch.ButtonsRight("Clear").Visible = False
        End If

    End Sub

    Private Sub FieldSearch_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles FieldSearch.EditorButtonClick
        ' Clearing the text also reruns the search. DoEvents first processes pending messages,
        ' such as the text-change repaint. HistorySave then skips the empty text.
        If e.Button.Key = "Clear" Then
            FieldSearch.Text = ""
            Application.DoEvents()
            RaiseSearchClick()
        End If
    End Sub

    Private Sub FieldDateFrom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FieldDateFrom.KeyPress
        ' Enter finishes input for the single-date types and moves on to the end date for a range.
        ' Other types do nothing here.
        If Asc(e.KeyChar) = Keys.Return Then
            Select Case DateSelectorType
                Case DateSelectorTypes.SingleDate, DateSelectorTypes.SingleDateFromToNow
                    RaiseSearchClick()
                Case DateSelectorTypes.FromToDate
                    FieldDateTo.Focus()
            End Select

        End If
    End Sub

    Private Sub FieldDateTo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FieldDateTo.KeyPress
        ' Enter in the end date always runs the search.
        If Asc(e.KeyChar) = Keys.Return Then
            Application.DoEvents()
            RaiseSearchClick()
        End If
    End Sub

    Private Sub FieldFiscalYear_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FieldFiscalYear.KeyPress
        ' Year alone runs the search. YearMonth continues to the month combo.
        If Asc(e.KeyChar) = Keys.Return Then
            Select Case DateSelectorType
                Case DateSelectorTypes.Year
                    RaiseSearchClick()
                Case DateSelectorTypes.YearMonth
                    FieldFiscalMonth.Focus()
            End Select
        End If
    End Sub

    Private Sub FieldFiscalMonth_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FieldFiscalMonth.KeyPress
        ' The month combo is the last field in the YearMonth chain, so Enter here always runs the
        ' search.
        If Asc(e.KeyChar) = Keys.Return Then
            Application.DoEvents()
            RaiseSearchClick()
        End If
    End Sub

#Region " Compatibility interfaces forwards "

    Private Sub ToolboxOptions_Opened(sender As Object, e As EventArgs) Handles ToolboxOptions.Opened
        ' The options button keeps its pressed look until the popup's Closed event clears this
        ' flag.
        IsOpenedButtonOptions = True
        Invalidate()
    End Sub

    Private Sub ToolboxOptions_Closed(sender As Object, e As EventArgs) Handles ToolboxOptions.Closed
        IsOpenedButtonOptions = False
        Invalidate()
    End Sub

    Private Sub ITools_AfterToolDropdown(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolDropdownEventArgs) Handles ITools.AfterToolDropdown
        ' This handles every dropdown of the toolbar manager, and the only dropdown set up here is
        ' the history menu.
        IsOpenedButtonHistory = True
        Invalidate()
    End Sub

    Private Sub ITools_AfterToolCloseup(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolDropdownEventArgs) Handles ITools.AfterToolCloseup
        IsOpenedButtonHistory = False
        Invalidate()
    End Sub
#End Region

    Private Sub DateEditorFrom_ValueChanged(sender As Object, e As EventArgs) Handles FieldDateFrom.ValueChanged
        ' Keeps From no later than To by dragging To forward. For example, with To on day 10 and
        ' From set to day 12, To moves to day 12; the nested ValueChanged on To then finds From
        ' equal, not greater, so the cascade stops.
        If FieldDateTo.Value < FieldDateFrom.Value Then
            FieldDateTo.Value = FieldDateFrom.Value
        End If
    End Sub

    Private Sub DateEditorTo_ValueChanged(sender As Object, e As EventArgs) Handles FieldDateTo.ValueChanged
        ' This is the reverse rule. SetStartDateRange writes From first, so a range whose new From
        ' is later than the old To pushes To forward before To receives its own value.
        If FieldDateFrom.Value > FieldDateTo.Value Then
            FieldDateFrom.Value = FieldDateTo.Value
        End If
    End Sub

    Private Sub IFormMainBarToolbox_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' The date editors are repainted so their appearance follows the new Enabled state.
        FieldDateFrom.Invalidate()
        FieldDateTo.Invalidate()
    End Sub

    Public Sub Translate() Implements ITranslatable.Translate
        TranslateHistoryToolbar()
        ToolboxOptionsControl.Translate()
        ' The range combo is refilled with its current selection, so captions change language
        ' without losing the chosen value.
        If Not ToolboxOptionsControl.cboLastPeriod.SelectedItem Is Nothing Then LoadPredefinedDateRanges(ToolboxOptionsControl.cboLastPeriod.SelectedItem.DataValue)
        FieldSearch.NullText = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Vyhledávání (Ctrl+F)")
        ' Rebuilds the history list so its relative-time labels are translated too.
        HistoryLoad()
    End Sub

    Private Sub Lst_ItemSelect(Item As IFormMainBarSearchHistoryItem) Handles Lst.ItemSelect
        Ct.Close()

        ' Puts the chosen entry's text in the box and runs the search, which saves that text to
        ' history again and reloads the list.
        SearchText = Item.SearchText
        Application.DoEvents()
        RaiseSearchClick()
    End Sub

    Public ReadOnly Property Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            ' Reports focus for the search box and the two date editors only; the fiscal combos
            ' are not counted.
            If FieldSearch.Focused Or FieldDateFrom.Focused Or FieldDateTo.Focused Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            ' The bar never reports itself as focusable, whatever the state of its children.
            Return False
        End Get
    End Property


    Private Sub HistorySave()
        ' Only non-empty text is stored, so clearing the box and searching adds nothing to
        ' history.
        If SearchText.Length > 0 Then
            Persistence.SearchHistory.HistorySave(Me, SearchText)
        End If
    End Sub

    Private Sub HistoryLoad()
        ' Each call starts a new background thread. Nothing is loaded while the search box is
        ' hidden.
        If iViewSearch Then
            Dim tLoadSearchHistory As New Threading.Thread(New Threading.ThreadStart(AddressOf HistoryLoadAsync))
            tLoadSearchHistory.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. It fetches the history through the persistence layer, then hands the
    ''' list to SetHistory, which marshals back to the UI thread. Any failure is shown in a message
    ''' box.
    ''' </summary>
    Private Sub HistoryLoadAsync()

        Try
            Dim History As List(Of IFormMainBarSearchHistoryItem) = Persistence.SearchHistory.HistoryLoad(Me)
            SetHistory(History)
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Re-invokes itself on the list view's thread, then rebuilds the items inside BeginUpdate and
    ''' EndUpdate. Each item is keyed by the entry's ID, shows its search text and keeps the entry
    ''' in Tag.
    ''' </summary>
    Private Sub SetHistory(History As List(Of IFormMainBarSearchHistoryItem))
        If Lst.IListView1.InvokeRequired Then
            Dim d As New SetHistory_CallBack(AddressOf SetHistory)
            Lst.IListView1.Invoke(d, New Object() {History})
        Else
            Try
                Lst.IListView1.BeginUpdate()
                Lst.IListView1.Items.Clear()
                For Each h As IFormMainBarSearchHistoryItem In History
                    Dim item As Infragistics.Win.UltraWinListView.UltraListViewItem = Lst.IListView1.Items.Add(h.ID.ToString)
                    item.Value = h.SearchText
                    ' Labels come from the minutes elapsed since the search, checked top down:
                    ' under 1, under 30, under 60, under 1400, over 14000, otherwise the formatted
                    ' date and time. For example, 45 minutes gets the under-60 label, 3000 shows
                    ' the date, and 20000 gets the over-14000 label.
                    Select Case New TimeSpan(Now.Ticks - h.DateOfSearch.Ticks).TotalMinutes
                        Case Is < 1
                            item.SubItems("Datum").Value = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Před chvílí")
                        Case Is < 30
                            item.SubItems("Datum").Value = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední půlhodina")
                        Case Is < 60
                            item.SubItems("Datum").Value = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední hodina")
                        Case Is < 1400
                            item.SubItems("Datum").Value = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Poslední den")
                        Case Is > 14000
                            item.SubItems("Datum").Value = Ixleza.ERP.Culture.Translation.Translator.TranslateObject("Nedávno")
                        Case Else
                            item.SubItems("Datum").Value = Format(h.DateOfSearch, "dd.MM.yyyy HH:mm")
                    End Select
                    item.Tag = h
                Next
            Catch ex As Exception
                MsgBox(ex, MsgBoxStyle.Exclamation)
            Finally
                ' Whatever happened, updating ends, and the first item, if any, is selected and
                ' activated so keyboard navigation starts at the top of the list.
                Lst.IListView1.EndUpdate()
                Lst.IListView1.SelectedItems.Clear()

                Lst.IListView1.ResetActiveItem()

                If Lst.IListView1.Items.Count > 0 Then
                    Lst.IListView1.SelectedItems.Add(Lst.IListView1.Items.Item(0))
                    Lst.IListView1.Items.Item(0).Activate()
                End If
                Lst.IListView1.Refresh()
            End Try
        End If



    End Sub

    Private Sub FieldSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles FieldSearch.KeyDown
        If e.KeyCode = Keys.Down Then
            Dim outY As New Point(0, Me.Height - 1)
            Ct.Show(Me.PointToScreen(outY))
        End If
    End Sub

    ''' <summary>
    ''' Matches SetHistory's signature so it can be passed to Invoke.
    ''' </summary>
    Public Delegate Sub SetHistory_CallBack(History As List(Of IFormMainBarSearchHistoryItem))

    Private Sub IFormMainBarToolbox_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Empties the snapshot's four key lists when LoadConfig has created one.
        If Not ConfigBackup Is Nothing Then
            ConfigBackup.ActiveDateSearchColumns.Clear()
            ConfigBackup.ActiveTextSearchColumns.Clear()
            ConfigBackup.InActiveDateSearchColumns.Clear()
            ConfigBackup.InActiveTextSearchColumns.Clear()

        End If


    End Sub

    Private Sub ToolboxOptions_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ToolboxOptions.Opening
        ' Makes sure stored settings are merged before the options panel appears, even if host
        ' code never called LoadConfig.
        If Not ConfigLoaded Then LoadConfig()
    End Sub

End Class
