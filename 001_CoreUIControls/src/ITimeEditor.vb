' Builds a time-only editor on the Infragistics date/time editor, adding NullText translation,
' licence-based visibility, change tracking and a custom draw filter. Each NullText assignment
' raises NullTextChanged, whose handler records the first value as the untranslated original until
' Translate runs. Translate then replaces NullText for the active language or saves it for
' translators. Every Layout pass reapplies the short-time format, the {time} mask and the button
' look. The shadowed Visible setter enforces the licence rules.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation

Public Class ITimeEditor
    Inherits UltraDateTimeEditor
    Implements ITranslatable, ILicenceDependent, ITrackableControl, IKeyboardNavigationSupport, Ixleza.ElvaLia.Culture.ICultureDependent

    Public Event NullTextChanged()
    ''' <summary>
    ''' Shadowed so that every assignment, including those made by Translate, raises
    ''' NullTextChanged.
    ''' </summary>
    Public Shadows Property NullText As String
        Get
            Return MyBase.NullText
        End Get
        Set(value As String)
            MyBase.NullText = value
            RaiseEvent NullTextChanged()
        End Set
    End Property

    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Shadows Property ButtonStyle As UIElementButtonStyle
        Get
            Return MyBase.ButtonStyle
        End Get
        Set(value As UIElementButtonStyle)
            MyBase.ButtonStyle = value
        End Set
    End Property

    ''' <summary>
    ''' The getter always reports False, and the setter ignores its argument and forces False onto
    ''' the base, so OS themes stay off.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Shadows Property UseOsThemes As DefaultableBoolean
        Get
            Return DefaultableBoolean.False
        End Get
        Set(value As DefaultableBoolean)
            MyBase.UseOsThemes = DefaultableBoolean.False
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as UseOsThemes: app styling stays off whatever value is assigned.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Shadows Property UseAppStyling As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
            MyBase.UseAppStyling = False
        End Set
    End Property

#Region " Translation "
    Public Property AutoTranslate As Boolean = True
    ''' <summary>
    ''' Set at the start of Translate. After that, NullText changes no longer update OriginValue or
    ''' DynamicValue.
    ''' </summary>
    Private Property Translated As Boolean = False
    ''' <summary>
    ''' True when NullText was assigned again after its original was recorded but before
    ''' translation, which marks the text as set at run time.
    ''' </summary>
    Private Property DynamicValue As Boolean = False
    ''' <summary>
    ''' First non-empty NullText seen before translation. It is the text sent to the translator
    ''' dialog and the one restored in the basic language.
    ''' </summary>
    Private Property OriginValue As String = ""

    Public Sub Translate() Implements ITranslatable.Translate
        ' Set before any NullText assignment below, so the change handler does not treat those
        ' assignments as dynamic values.
        Translated = True
        If Not DesignMode And AutoTranslate Then
            ' Dynamic texts are never translated. Only the _ShowTranslated mode marks them with
            ' "[D]".
            Select Case DynamicValue
                Case True
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                        Me.NullText = "[D]"
                    End If

                Case False
                    ' In the basic language the recorded original is restored, which undoes any
                    ' earlier translation.
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        Me.NullText = OriginValue
                    Else
                        Select Case Translator.EnableTranslationMode
                            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._TranslateOnDemand, Translator.TranslatorMode._ShowTranslated
                                ' Looks the text up under this control's location with the key
                                ' "nulltext", passing the current text along.
                                Me.NullText = Translator.LoadObject(Me.IxlezaLocation, "nulltext", Me.NullText)
                            Case Translator.TranslatorMode._WriteUntranslated
                                ' In write mode the current text is stored and NullText stays
                                ' unchanged.
                                Translator.SaveObject(Me.IxlezaLocation, "nulltext", Me.NullText)

                        End Select
                    End If
            End Select
        End If
    End Sub

    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' Runs on every layout pass, so these settings override whatever the designer or a caller
        ' assigned.
        Me.Appearance.BorderColor = System.Drawing.Color.FromArgb(190, 190, 190)
        Me.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.FormatString = Culture.DateTime.ShortTime
        Me.MaskInput = "{time}"
        Me.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless

        ' Disabled controls receive no mouse input, so on-demand mode enables the editor to let
        ' the Ctrl+click in the MouseDown handler reach it.
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            Me.Enabled = True
        End If
    End Sub

    Private Sub Me_NullTextChanged() Handles Me.NullTextChanged
        ' Example: a first assignment of "Time" with OriginValue empty stores "Time", and a second
        ' assignment of "Start" before Translate sets DynamicValue. An empty first assignment
        ' leaves OriginValue empty, so the next value becomes the original.
        If Not AutoTranslate Then Exit Sub

        If Not Translated Then
            If OriginValue.Length = 0 Then
                OriginValue = NullText
            Else
                DynamicValue = True
            End If
        End If
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate And Not DynamicValue Then
                ' ModifierKeys must equal Keys.Control exactly, so Ctrl+Shift with the left button
                ' does not match.
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    ' Opens the translator for the original text. On OK, the translation for the
                    ' active language is reloaded into NullText.
                    Dim frmT As New frmTranslator(Me, "nulltext", OriginValue)

                    If frmT.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.NullText = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "nulltext", OriginValue, Translator.ActiveLanguage, True)
                    End If
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here.
                    frmT.Dispose()
                End If
            Else
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub


#End Region

#Region " Property Changes "

#Region " Licencing "
    Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = -1
    Public Property LicencesAllowed As New List(Of Ixleza.ERP.Licencing.LicenceLevels)

    ''' <summary>
    ''' Only ever hides the editor. With LicencesAllowed {2, 4} and session level 3 it hides. An
    ''' empty list falls back to LicenceLevel, where -1 turns the check off. Before the handle
    ''' exists it does nothing.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Created Then
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(-1) Then
                    Visible = False
                End If
            Else
                If LicenceLevel <> -1 And LicenceLevel > Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                    Visible = False
                End If
            End If
        End If
    End Sub

    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            ' Design mode bypasses licensing. At run time a failed check turns any requested True
            ' into False.
            If Not DesignMode Then
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(-1) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    If LicenceLevel = -1 Or LicenceLevel <= Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                End If
            Else
                MyBase.Visible = value
            End If
        End Set
    End Property
#End Region

#Region " ICS "
    Dim iICSEnabled As Boolean = False
    Dim iICSFieldDescription As String = ""
    Dim iICSCaptionControl As Control = Nothing

    Property ICSEnabled() As Boolean
        Get
            Return iICSEnabled
        End Get
        Set(ByVal value As Boolean)
            iICSEnabled = value
        End Set
    End Property
    Property ICSFieldDescription() As String
        Get
            Return iICSFieldDescription
        End Get
        Set(ByVal value As String)
            iICSFieldDescription = value
        End Set
    End Property
    Property ICSCaptionControl() As Control
        Get
            Return iICSCaptionControl
        End Get
        Set(ByVal value As Control)
            iICSCaptionControl = value
        End Set
    End Property
    Dim iICSValueOriginal As Object = Nothing
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        ' Stores the displayed text rather than Value, so comparison with ICSValueNew compares
        ' formatted time strings.
        iICSValueOriginal = Me.Text
    End Sub

    'Das Feld was den aktuell eingestellten Wert eines Editors zurückliefert (Value) s dieser Property zu finden!
    ReadOnly Property ICSValueNew() As Object
        Get
            Return Me.Text
        End Get
    End Property
    ReadOnly Property ICSValueOriginal() As Object
        Get
            Return iICSValueOriginal
        End Get
    End Property
#End Region

#End Region


    Public Sub New()
        MyBase.New()
        Me.DrawFilter = New ITimeEditorDrawFilter
        Me.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    End Sub

    Private Sub Refresh() Implements Culture.ICultureDependent.Refresh
        ' Called on culture changes to reapply the short-time format between layout passes.
        Me.FormatString = Culture.DateTime.ShortTime
    End Sub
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

Public Class ITimeEditorDrawFilter
    Implements Infragistics.Win.IUIElementDrawFilter

    Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        ' Only the calendar drop-down button is filtered before its image and image background are
        ' drawn. Every other element is filtered only after it is drawn.
        If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.CalendarDropDownButtonUIElement Then
            Return Infragistics.Win.DrawPhase.BeforeDrawImage Or Infragistics.Win.DrawPhase.BeforeDrawImageBackground
        Else
            Return Infragistics.Win.DrawPhase.AfterDrawElement
        End If
    End Function

    ''' <summary>
    ''' Returning True from a before-phase makes Infragistics skip its default drawing for that
    ''' phase, while False lets it draw normally.
    ''' </summary>
    Public Function DrawElement(drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        Try
            Select Case drawPhase
                Case Infragistics.Win.DrawPhase.BeforeDrawForeground
                    Return False

                Case Infragistics.Win.DrawPhase.BeforeDrawChildElements
                    Return False

                Case Infragistics.Win.DrawPhase.BeforeDrawElement
                    'DO NOTHING

                Case Infragistics.Win.DrawPhase.BeforeDrawImage
                    ' The image is skipped only when the element is a ButtonUIElement.
                    If TypeOf drawParams.Element Is Infragistics.Win.ButtonUIElement Then
                        Return True
                    Else
                        Return False
                    End If

                Case Infragistics.Win.DrawPhase.BeforeDrawImageBackground
                    ' The image background is always skipped for the filtered button.
                    Return True
            End Select
        Catch ex As Exception

        End Try

        ' Phases not matched above, such as BeforeDrawElement and AfterDrawElement, end here with
        ' True, and so does any exception.
        Return True
    End Function
End Class
