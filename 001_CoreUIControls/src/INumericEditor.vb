' A numeric editor built on the Infragistics UltraNumericEditor that adds translation of its null
' text, licence-based visibility, tracking of value changes, a focus border and currency
' formatting. Every NullText assignment made through this class raises NullTextChanged. That
' handler records the first text as the original and marks later changes as dynamic, and Translate
' then restores, loads or saves the text depending on the translator mode. Visibility is checked
' against the session licence level by the overloaded Visible and by ValidateLicenceLevel.
' SetFormat builds the currency mask from the configured currency digits and runs again on each
' focus and each formatting property change.
Option Explicit On

Imports System.Drawing
Imports Infragistics.Win
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture

Imports Infragistics.Win.UltraWinEditors
Public Class INumericEditor
    Inherits UltraNumericEditor
    Implements ITranslatable
    Implements ILicenceDependent
    Implements ITrackableControl
    Implements IKeyboardNavigationSupport
#Region "Events"
    ''' <summary>
    ''' Raised only by the NullText setter below, after the base text has been stored.
    ''' </summary>
    Public Event NullTextChanged()
#End Region
    ''' <summary>
    ''' Shadows the base NullText so that each assignment made through this class raises
    ''' NullTextChanged; an assignment made through a base-typed reference does not raise it.
    ''' </summary>
    Public Overloads Property NullText As String
        Get
            Return MyBase.NullText
        End Get
        Set(value As String)
            MyBase.NullText = value
            RaiseEvent NullTextChanged()
        End Set
    End Property
#Region "Translations"
    Public Property AutoTranslate As Boolean
    ''' <summary>
    ''' Set to true by Translate; from then on, NullTextChanged no longer updates OriginValue or
    ''' DynamicValue.
    ''' </summary>
    Private Property Translated As Boolean
    ''' <summary>
    ''' True once the null text has changed after the original was captured, so the text is treated
    ''' as set by code and is not looked up in translations.
    ''' </summary>
    Private Property DynamicValue As Boolean
    ''' <summary>
    ''' The first non-empty null text seen before translation; it stays empty until then.
    ''' </summary>
    Private Property OriginValue As String
#End Region
#Region "Licence Declaration"
    ''' <summary>
    ''' Minimum licence level needed to show the control, where -1 means no requirement; it is
    ''' consulted only while LicencesAllowed is empty.
    ''' </summary>
    Public Property LicenceLevel As Licencing.LicenceLevels
    ''' <summary>
    ''' When this list has entries it overrides LicenceLevel, and an entry of -1 admits every
    ''' licence level.
    ''' </summary>
    Public Property LicencesAllowed As List(Of Licencing.LicenceLevels)
#End Region
#Region "Natives"
    Private iICSEnabled As Boolean = False
    Private iICSFieldDescription As String = ""
    Private iICSCaptionControl As Control = Nothing
    ''' <summary>
    ''' Baseline taken by ICSSaveValue; it stays Nothing until that method is first called.
    ''' </summary>
    Private iICSValueOriginal As Object = Nothing
#End Region
#Region "Methods"
    Public Sub New()
        MyBase.New()
        AutoTranslate = True
        Translated = False
        DynamicValue = False
        OriginValue = ""
        LicenceLevel = -1
        LicencesAllowed = New List(Of Licencing.LicenceLevels)
        ShowFocus = True
        IsEntered = False
        AutoRound = False
        ' The backing fields are assigned directly, so SetFormat runs only once, at the end of the
        ' constructor.
        iIsCurrencyEditor = False
        iAcceptNegative = False
        Me.NumericType = NumericType.Double
        ' With IsCurrencyEditor still false, this call leaves the mask and format unchanged.
        Call SetFormat()
    End Sub
    ''' <summary>
    ''' Translated is set before any NullText assignment here, so the NullTextChanged raised by
    ''' those assignments is ignored and cannot mark the text as dynamic.
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate
        Translated = True
        If Not Me.DesignMode And AutoTranslate Then
            Select Case DynamicValue
                Case False
                    ' When the active language is the basic one, the captured original is restored
                    ' and no lookup is made.
                    If Translation.Translator.BasicLanguage = Translation.Translator.ActiveLanguage Then
                        NullText = OriginValue
                        Exit Sub
                    End If
                    Select Case Translation.Translator.EnableTranslationMode
                        Case Translation.Translator.TranslatorMode._Translate, Translation.Translator.TranslatorMode._ShowUntranslated, Translation.Translator.TranslatorMode._ShowTranslated, Translation.Translator.TranslatorMode._TranslateOnDemand
                            ' Looks up the text stored for this control's location under the
                            ' "nulltext" key, passing the current text along with the key.
                            NullText = Translation.Translator.LoadObject(Me.IxlezaLocation, "nulltext", NullText)
                        Case Translation.Translator.TranslatorMode._WriteUntranslated
                            ' In write mode the current text is saved for later translation and is
                            ' left unchanged on screen.
                            Call Translation.Translator.SaveObject(Me.IxlezaLocation, "nulltext", NullText)
                    End Select
                Case True
                    If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._ShowTranslated Then
                        ' Dynamic texts are never looked up; in show-translated mode they are
                        ' replaced by the "[D]" marker.
                        NullText = "[D]"
                    End If
            End Select
        End If
    End Sub
    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' In on-demand mode each layout pass re-enables the control, so a disabled editor still
        ' receives the Ctrl+click that opens the translator.
        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._TranslateOnDemand Then Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Example: the designer sets "Amount" and code later sets "0" before Translate runs, so
    ''' OriginValue stays "Amount" and DynamicValue becomes true. An empty first assignment leaves
    ''' OriginValue empty, so the next non-empty text still counts as the original.
    ''' </summary>
    Private Sub Me_NullTextChanged() Handles Me.NullTextChanged
        If Not AutoTranslate Then Exit Sub
        If Translated Then Exit Sub
        If OriginValue.Length = 0 Then
            OriginValue = NullText
        Else
            DynamicValue = True
        End If
    End Sub
    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate And Not DynamicValue Then
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    ' The dialog is given the captured original, not the text currently shown,
                    ' which may already be translated.
                    Dim nEditor As New frmTranslator(Me, "nulltext", OriginValue)
                    If nEditor.ShowDialog() = DialogResult.OK Then
                        ' After OK the text for the active language is reloaded from the
                        ' translator.
                        NullText = Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "nulltext", OriginValue, Translation.Translator.ActiveLanguage, True)
                    End If
                    nEditor.Dispose()
                End If
            Else
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    Call MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This method only ever hides the control and does nothing before the control is created.
    ''' Example: with an empty list, LicenceLevel 3 and a session level of 2, the control is hidden.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then
                '2. Previerotu seznam povolených licencí
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(-1) Then
                    Me.Visible = False
                End If
            Else
                '1. Previerotu aktuální úroveò licence
                If LicenceLevel <> -1 Then
                    If LicenceLevel > Session.Info.Licence.LicenceLevel Then Me.Visible = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The requested visibility is applied only when the licence allows it; otherwise the control
    ''' is forced hidden. Example: with LicencesAllowed {2, 4} and a session level of 3, setting
    ''' True still hides it. Design mode skips the check.
    ''' </summary>
    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            'Standardní vidìní buttonu pokud jsem v DesignMode
            If Me.DesignMode Then
                MyBase.Visible = value
                Exit Property
            End If
            '2. Previerotu seznam povolených licencí
            If LicencesAllowed.Count > 0 Then
                If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(-1) Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            Else
                '1. Previerotu aktuální úroveò licence - Pokud jsou librovolný poèet licencí.
                If LicenceLevel = -1 Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property
#End Region
#Region "ICS"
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
    Public Property ICSCaptionControl As Control
        Get
            Return Me.iICSCaptionControl
        End Get
        Set(value As Control)
            iICSCaptionControl = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the current value as the baseline. Callers compare ICSValueOriginal with ICSValueNew,
    ''' which reads the live value, to detect an edit.
    ''' </summary>
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        iICSValueOriginal = Me.Value
    End Sub
    Public ReadOnly Property ICSValueNew As Object
        Get
            Return Me.Value
        End Get
    End Property
    Public ReadOnly Property ICSValueOriginal As Object
        Get
            Return Me.iICSValueOriginal
        End Get
    End Property
#End Region
#Region "MouseFocus"
    Public Property ShowFocus As Boolean
    ''' <summary>
    ''' Set by Enter and cleared by Leave; Paint reads it to decide whether to draw the focus
    ''' border.
    ''' </summary>
    Dim IsEntered As Boolean
#End Region
#Region "SaveDS"
    Private Sub INumericEditor_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        IsEntered = False
        ' Invalidate forces a repaint, so the border disappears as soon as focus leaves.
        Me.Invalidate()
    End Sub
    Private Sub INumericEditor_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        IsEntered = True
        ' Invalidate forces a repaint, so the border appears as soon as focus arrives.
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Draws nothing unless ShowFocus is on and focus is inside the control.
    ''' </summary>
    Private Sub INumericEditor_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not ShowFocus Then Exit Sub
        If IsEntered Then
            Dim borderColor As Color = Color.CornflowerBlue
            Using brush As New SolidBrush(borderColor)
                'Barva rámeèku
                e.Graphics.FillRectangle(brush, New Rectangle(0, 0, 2, Me.Height))
                ' Single pixels at the top and bottom of column 2 fill the corners next to the
                ' strip.
                e.Graphics.FillRectangle(brush, New Rectangle(2, 0, 1, 1))
                e.Graphics.FillRectangle(brush, New Rectangle(2, Me.Height - 1, 1, 1))
                'Barva rámeèku
                Using blackpen As New Pen(borderColor, 1)
                    ' Width - 1 and Height - 1 are used because a 1-pixel pen outlines one pixel
                    ' past the rectangle's size, so the border stays inside the control.
                    e.Graphics.DrawRectangle(blackpen, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
                End Using
            End Using
        End If
    End Sub
#End Region
#Region "Formating"
    ''' <summary>
    ''' When true, the Value setter rounds in-range numbers to the configured number of currency
    ''' digits.
    ''' </summary>
    Public Property AutoRound As Boolean
    ''' <summary>
    ''' Assigning this public field directly skips SetFormat; the property below applies the format
    ''' again.
    ''' </summary>
    Public iIsCurrencyEditor As Boolean = False
    Public Property IsCurrencyEditor As Boolean
        Get
            Return iIsCurrencyEditor
        End Get
        Set(value As Boolean)
            iIsCurrencyEditor = value
            Call SetFormat()
        End Set
    End Property
    Public iAcceptNegative As Boolean = False
    Public Property AcceptNegative As Boolean
        Get
            Return iAcceptNegative
        End Get
        Set(value As Boolean)
            iAcceptNegative = value
            Call SetFormat()
        End Set
    End Property
    ''' <summary>
    ''' Acts only for currency editors outside design mode. Example: with 2 currency digits and
    ''' negatives accepted, the mask is "-nnnnnnnn.nn" and the display format is "# ### ##0.00". Any
    ''' exception raised while reading the configuration or applying the mask is caught, and the
    ''' earlier format stays in place.
    ''' </summary>
    Private Sub SetFormat()
        Try
            If Not Me.DesignMode Then
                If IsCurrencyEditor Then
                    Me.NumericType = NumericType.Double
                    If iAcceptNegative Then
                        MyBase.MaskInput = "-nnnnnnnn." & "".PadRight(Config.Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits, "n"c)
                    Else
                        MyBase.MaskInput = "nnnnnnnn." & "".PadRight(Config.Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits, "n"c)
                    End If
                    ' Raw mode leaves the literal and prompt characters out of copied and
                    ' displayed text.
                    Me.MaskClipMode = UltraWinMaskedEdit.MaskMode.Raw
                    Me.MaskDisplayMode = UltraWinMaskedEdit.MaskMode.Raw
                    Me.FormatString = "# ### ##0." & "".PadRight(Config.Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits, "0"c)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' While the control is a currency editor, assignments are ignored, so the mask built by
    ''' SetFormat is kept; SetFormat writes MyBase.MaskInput to bypass this setter.
    ''' </summary>
    Public Overloads Property MaskInput As String
        Get
            Return MyBase.MaskInput
        End Get
        Set(value As String)
            If Not iIsCurrencyEditor Then
                MyBase.MaskInput = value
            End If
        End Set
    End Property
#End Region
#Region "Text"
    Private Sub INumericEditor_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' The format is applied again on every focus, so currency settings changed since
        ' construction take effect.
        Call SetFormat()
        If Me.Enabled = True Or Me.ReadOnly = False Then
            ' Selecting all the text lets typed input replace the whole value.
            Me.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' DBNull becomes 0 unless Nullable is set, values outside the range are clamped, and only
    ''' in-range values are rounded. Example: with MinValue 0 and MaxValue 100, 150 is stored as
    ''' 100; with AutoRound on and 2 digits, 7.126 is stored as 7.13.
    ''' </summary>
    Public Overloads Property Value As Object
        Get
            Return MyBase.Value
        End Get
        Set(value As Object)
            If value Is DBNull.Value Then
                If Me.Nullable Then
                    MyBase.Value = value
                Else
                    MyBase.Value = 0
                End If
            Else
                If value < MinValue Then
                    MyBase.Value = MinValue
                ElseIf value > MaxValue Then
                    MyBase.Value = MaxValue
                Else
                    If AutoRound Then
                        MyBase.Value = Math.Round(value, Config.Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits)
                    Else
                        MyBase.Value = value
                    End If
                End If
            End If
        End Set
    End Property
#End Region
    ''' <summary>Keyboard navigation: the editor (or a part of it) holds the focus.</summary>
    Private ReadOnly Property IKeyboardNavigationSupport_Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            ' ContainsFocus is used, so focus held by any child part of the editor also counts.
            Return Me.ContainsFocus
        End Get
    End Property

    Private ReadOnly Property IKeyboardNavigationSupport_CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            Return Me.CanFocus
        End Get
    End Property

End Class
