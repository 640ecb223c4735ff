' Makes an Infragistics label behave like a button: mouse events swap its Appearance and
' HotTrackAppearance between default and pressed looks, and a sticky Checked state blocks both.
' Text is translated through Translator. Until Translate first runs, TextChanged records the first
' non-empty text as the source string. Translate then loads or saves that string under the
' control's IxlezaLocation and the "text" key. A Ctrl+left click in on-demand mode opens a
' translation dialog. Licence rules are applied both by ValidateLicenceLevel and by a shadowed
' Visible, and neither lets an unlicensed session show the button.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

Public Class NButton
    Inherits UltraLabel
    Implements ITranslatable
    Implements ILicenceDependent

#Region "Translation"

    Private __AutoTranslate As Boolean = True
    ''' <summary>
    ''' Set by Translate; once true, TextChanged stops recording, so translated text never becomes
    ''' the source string.
    ''' </summary>
    Private __Translated As Boolean = False
    ''' <summary>
    ''' The untranslated text that every lookup and save uses as its source value.
    ''' </summary>
    Private __OriginValue As String = ""

    Public Property AutoTranslate() As Boolean
        Get
            Return __AutoTranslate
        End Get
        Set(value As Boolean)
            __AutoTranslate = value
        End Set
    End Property

    Private Property Translated() As Boolean
        Get
            Return __Translated
        End Get
        Set(ByVal value As Boolean)
            __Translated = value
        End Set
    End Property

    Private Property OriginValue() As String
        Get
            Return __OriginValue
        End Get
        Set(ByVal value As String)
            __OriginValue = value
        End Set
    End Property

    Public Sub Translate() Implements ITranslatable.Translate
        ' This is set before the design-mode and AutoTranslate checks, so a skipped translation
        ' still freezes OriginValue.
        Translated = True
        If Not Me.DesignMode And AutoTranslate Then
            If Translator.BasicLanguage = Translator.ActiveLanguage Then
                ' In the base language the original text is restored rather than looked up.
                Text = OriginValue
            Else
                Select Case Translator.EnableTranslationMode
                    Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                        Text = Translator.LoadObject(Me.IxlezaLocation(), "text", OriginValue)
                    Case Translator.TranslatorMode._WriteUntranslated
                        ' This mode only records the source string and leaves the displayed Text
                        ' unchanged; any other mode does nothing here.
                        Translator.SaveObject(Me.IxlezaLocation(), "text", OriginValue)
                End Select
            End If
        End If
    End Sub

    Private Sub Me_TextChanged() Handles MyBase.TextChanged
        If Not DesignMode And AutoTranslate And Not Translated Then
            ' Only the first non-empty text is kept. For example, if the designer sets "Save" and
            ' code later sets "Save all" before Translate, OriginValue stays "Save".
            If OriginValue.Length = 0 And Text.Length > 0 Then
                OriginValue = Text
            End If
        End If
    End Sub

    Private Sub ILabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If Me.AutoTranslate Then
                ' Ctrl plus left click is the trigger. After OK, the text is reloaded for the
                ' active language.
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    Dim dialogTranslator As New frmTranslator(Me, "text", Me.OriginValue) 'nuovo codice gestione form traduzione
                    Dim rest As DialogResult = dialogTranslator.ShowDialog
                    If rest = DialogResult.OK Then
                        Me.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "text", Me.OriginValue, Translator.ActiveLanguage, True)
                    End If
                    ' The dialog is disposed explicitly because a form shown with ShowDialog is
                    ' not disposed when it closes.
                    dialogTranslator.Dispose()
                End If
            Else
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub

    Private Sub Me_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            ' In on-demand mode every layout pass re-enables the button, because a disabled
            ' control would not receive the Ctrl+click that opens the translator.
            Me.Enabled = True
        End If
    End Sub

#End Region

#Region "Licencing"

    ''' <summary>
    ''' -1 means no minimum level. A non-empty LicencesAllowed takes precedence over LicenceLevel,
    ''' and a -1 entry in that list allows any licence.
    ''' </summary>
    Public Property LicenceLevel As LicenceLevels = -1
    Public Property LicencesAllowed As List(Of LicenceLevels) = New List(Of LicenceLevels)

    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' Nothing happens before the handle is created. This method can only hide the button and
        ' never shows it. Example: with LicenceLevel 3 and a session level of 2, the button is
        ' hidden.
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(-1) Then
                    Me.Visible = False
                End If
            ElseIf Not LicenceLevel = -1 Then
                If LicenceLevel > Session.Info.Licence.LicenceLevel Then
                    Me.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Because Shadows hides the base property rather than overriding it, code that holds the
    ''' button as Control or UltraLabel sets the base Visible directly and skips these checks.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            If MyBase.DesignMode Then
                MyBase.Visible = value
            Else
                If LicencesAllowed.Count > 0 Then
                    ' Example: with LicencesAllowed {2, 4} and a session level of 3, setting True
                    ' still leaves the button hidden.
                    If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(-1) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                ElseIf LicenceLevel = -1 Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property


#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Used for designer composition; it runs the full parameterless setup first and then
        ' registers with the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Appearance.BackColor = Color.LightGray
        Me.Appearance.BackColor2 = Color.Gainsboro
        Me.Appearance.BackColorAlpha = Alpha.UseAlphaLevel
        Me.Appearance.BackGradientStyle = GradientStyle.GlassTop50
        Me.Appearance.BorderColor = Color.DarkGray
        Me.Appearance.FontData.BoldAsString = "False"
        Me.Appearance.TextHAlignAsString = "Center"
        Me.Appearance.TextVAlignAsString = "Middle"
        Me.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None
        Me.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.InnerBorderPadding = New System.Drawing.Size(2, 2)
        Me.Name = "UltraLabel1"
        Me.Size = New System.Drawing.Size(90, 29)
        Me.TabIndex = 7
        Me.UseAppStyling = False
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        ' Fills HotTrackAppearance, which the lines above leave untouched; iChecked is already
        ' False here, so the call is not skipped.
        Me.SetDefaultAppearance()

    End Sub

    Private Sub NButton_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.SetDefaultAppearance()
    End Sub

    Private Sub NButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Pressed look lasts from mouse down until up, leave or click restores the default.
        Me.SetPressedAppearance()
    End Sub

    Private Sub NButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.SetDefaultAppearance()
    End Sub

    Private Sub NButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.SetDefaultAppearance()
    End Sub

    Public Sub SetPressedAppearance()
        ' A checked button ignores pressed and default looks, so mouse events cannot overwrite the
        ' checked appearance.
        If iChecked = True Then
            Return
        End If
        Me.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.Appearance.BackColor = Color.Gray
        Me.Appearance.BackColor2 = Color.DimGray
        Me.Appearance.BorderColor = Color.FromArgb(64, 64, 64)

        Me.HotTrackAppearance.BackColor = Color.Silver
        Me.HotTrackAppearance.BackColor2 = Color.DarkGray
        Me.HotTrackAppearance.ForeColor = Color.White
        Me.HotTrackAppearance.BorderColor = Color.DimGray
        Me.HotTrackAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical

    End Sub

    Public Sub SetDefaultAppearance()
        If iChecked = True Then
            Return
        End If
        Me.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.GlassTop50
        Me.Appearance.BackColor = Color.LightGray
        Me.Appearance.BackColor2 = Color.Gainsboro
        Me.Appearance.BorderColor = Color.DarkGray

        Me.HotTrackAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.HotTrackAppearance.BackColor = Color.CornflowerBlue
        Me.HotTrackAppearance.BackColor2 = Color.RoyalBlue
        Me.HotTrackAppearance.ForeColor = Color.White
        Me.HotTrackAppearance.BorderColor = Color.FromArgb(0, 100, 180)

    End Sub

    ''' <summary>
    ''' Shared guard read by SetPressedAppearance and SetDefaultAppearance.
    ''' </summary>
    Dim iChecked As Boolean = False

    Public Property Checked() As Boolean
        Get
            Return iChecked
        End Get
        Set(ByVal value As Boolean)
            ' The flag must be cleared before SetDefaultAppearance runs, otherwise that method
            ' would return early and leave the checked look.
            iChecked = value
            If value Then
                SetCheckedAppearance()
            Else
                SetDefaultAppearance()
            End If
        End Set
    End Property

    ''' <summary>
    ''' This method has no guard, and it leaves Appearance.BorderColor untouched, so the border
    ''' keeps the color from whichever look was applied last.
    ''' </summary>
    Public Sub SetCheckedAppearance()
        Me.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.Appearance.BackColor = Color.Silver
        Me.Appearance.BackColor2 = Color.LightGray
        Me.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical


        Me.HotTrackAppearance.BackColor = Color.Silver
        Me.HotTrackAppearance.BackColor2 = Color.LightGray
        Me.HotTrackAppearance.ForeColor = Color.Black
        Me.HotTrackAppearance.BorderColor = Color.DarkGray


    End Sub
End Class
