' Adds caption translation and licence-based visibility to the Infragistics group box. TextChanged
' events before the first Translate call capture the original caption and flag later code-made
' changes as dynamic. Translate then either restores the original, swaps in a stored translation,
' records the caption, or marks a dynamic caption. In on-demand mode a Ctrl+left-click opens a
' translator dialog. ValidateLicenceLevel and the shadowed Visible setter both hide the box when
' the session licence does not qualify.
Imports Infragistics.Win.Misc
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

Public Class IGroupBox
    Inherits UltraGroupBox
    Implements ITranslatable
    Implements ILicenceDependent

    ''' <summary>
    ''' When False, Translate, caption capture and the Ctrl+click dialog all do nothing.
    ''' </summary>
    Public Property AutoTranslate As Boolean

    ''' <summary>
    ''' Set by the first Translate call. After that, TextChanged stops tracking, so text written by
    ''' Translate itself is not taken for a code change.
    ''' </summary>
    Private Property Translated As Boolean

    Private Property DynamicValue As Boolean

    Private Property OriginValue As String

    Sub New()
        MyBase.New()

        AutoTranslate = True
        Translated = False
        DynamicValue = False
        OriginValue = ""
        ' Any, together with an empty allowed list, means no licence restriction.
        Me.LicenceLevel = LicenceLevels.Any
        Me.LicencesAllowed = New List(Of LicenceLevels)
    End Sub

#Region "Translation"
    Public Sub Translate() Implements ITranslatable.Translate
        Dim intTranslation As Boolean = True
        ' Set even in design mode or with AutoTranslate off, so caption tracking ends either way.
        Translated = True
        If Me.DesignMode = False And AutoTranslate Then
            Select Case DynamicValue
                Case False
                    ' In the base language the captured caption is restored rather than looked up.
                    ' If no caption was ever captured, this sets empty text.
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        Me.Text = OriginValue
                        Exit Sub
                    End If
                    Select Case Translator.EnableTranslationMode
                        Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                            ' Looks up the entry for this control's location under the "text" key,
                            ' passing the current caption along.
                            Me.Text = Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                        Case Translator.TranslatorMode._WriteUntranslated
                            Translator.SaveObject(Me.IxlezaLocation, "text", Me.Text)
                    End Select
                ' intTranslation is True, so this is the dynamic branch. Dynamic captions are
                ' never looked up and only get a marker in show-translated mode.
                Case intTranslation
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then Me.Text = "[D]"
            End Select
        End If
    End Sub

    Private Sub Me_TextChanged() Handles Me.TextChanged
        If Me.DesignMode = False And AutoTranslate And Translated = False Then
            ' The first non-empty caption becomes the original. A later different caption before
            ' Translate (e.g. "Total" then "Total: 5") marks the control dynamic.
            If OriginValue.Length = 0 And Me.Text.Length > 0 Then OriginValue = Me.Text
            If OriginValue.Length > 0 Then If OriginValue <> Me.Text Then DynamicValue = True
        End If
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Translator.EnableTranslationMode <> Translator.TranslatorMode._TranslateOnDemand Then Exit Sub
        If AutoTranslate And DynamicValue = False Then
            ' Needs the left button with Ctrl as the only modifier, so Ctrl+Shift does not match.
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                Dim translatorDialog As New frmTranslator(Me, "text", Me.OriginValue)
                ' After OK the caption is reloaded for the active language from the original text,
                ' not the current one.
                If translatorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then Me.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "text", Me.OriginValue, Translator.ActiveLanguage, True)
                translatorDialog.Dispose()
            End If
        Else
            If AutoTranslate And e.Button = Windows.Forms.MouseButtons.Left And Windows.Forms.Control.ModifierKeys = Keys.Control Then
                MsgBox("Dynamic control. Can't be translated outside a code.")
            End If
        End If
    End Sub

    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        If Translator.EnableTranslationMode <> Translator.TranslatorMode._TranslateOnDemand Then Exit Sub
        ' Keeps the box enabled in on-demand mode, since a disabled control receives no mouse
        ' clicks for the Ctrl+click dialog.
        Me.Enabled = True
    End Sub
#End Region
#Region "Licencing"
    Public Property LicenceLevel As LicenceLevels

    Public Property LicencesAllowed As List(Of LicenceLevels)

    ''' <summary>
    ''' Runs only once the handle exists, and can only hide, never show. A non-empty allowed list
    ''' takes precedence over LicenceLevel, and a list containing Any admits every licence.
    ''' </summary>
    Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then 'List of allowed licences given
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.Any) Then Me.Visible = False
            Else
                ' Here LicenceLevel acts as a minimum: a level above the session's hides the box.
                If LicenceLevel <> LicenceLevels.Any And LicenceLevel > Session.Info.Licence.LicenceLevel Then Me.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shadows, so only assignments made through an IGroupBox or ILicenceDependent reference are
    ''' filtered; a plain Control reference reaches the base property.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            ' The designer bypasses the licence check so the box stays editable.
            If Me.DesignMode Then
                MyBase.Visible = value
                Exit Property
            End If
            If LicencesAllowed.Count > 0 Then 'List of allowed licences given
                If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.Any) Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            Else
                If LicenceLevel = LicenceLevels.Any Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property

#End Region


End Class
