' A radio button with translatable caption text, licence-based visibility and tracking of its
' checked state. TextChanged records the first non-empty caption as the original and marks a
' later, different caption as dynamic. Translate then restores, loads or saves the caption
' depending on the translator mode. For change tracking, the checked state becomes translated
' text, which ICSSaveValue stores as the baseline and ICSValueNew recomputes on each read.
' Visibility is checked against the session licence level by the overloaded Visible and by
' ValidateLicenceLevel.
Option Explicit On 
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture
''' <summary>
''' Overriden Radio button. 
''' Used for Saving datasource values. = Keep the behaviours of other native .NET Input boxes.
''' </summary>
''' <remarks></remarks>
Public Class IStandardOption
    Inherits System.Windows.Forms.RadioButton
    Implements ITranslatable
    Implements ILicenceDependent
    Implements ITrackableControl
#Region "ITranslatable"
    Public Property AutoTranslate As Boolean
    Private Property Translated As Boolean
    Private Property DynamicValue As Boolean
    Private Property OriginValue As String
    ''' <summary>
    ''' Translated is set before any Text assignment here, so the TextChanged raised by those
    ''' assignments is ignored.
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate
        Translated = True
        If Not Me.DesignMode And AutoTranslate Then
            Select Case DynamicValue
                Case False
                    ' In the basic language the captured original caption is restored and no
                    ' lookup is made.
                    If Translation.Translator.BasicLanguage = Translation.Translator.ActiveLanguage Then
                        Me.Text = OriginValue
                        Exit Sub
                    End If
                    Select Case Translation.Translator.EnableTranslationMode
                        Case Translation.Translator.TranslatorMode._Translate, Translation.Translator.TranslatorMode._ShowUntranslated, Translation.Translator.TranslatorMode._ShowTranslated, Translation.Translator.TranslatorMode._TranslateOnDemand
                            ' Looks up the caption stored for this control's location under the
                            ' "text" key, passing the current caption along with the key.
                            Me.Text = Translation.Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                        Case Translation.Translator.TranslatorMode._WriteUntranslated
                            Call Translation.Translator.SaveObject(Me.IxlezaLocation, "text", Me.Text)
                    End Select
                Case True
                    If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._ShowTranslated Then
                        ' Dynamic captions are not looked up; in show-translated mode they are
                        ' replaced by the "[D]" marker.
                        Me.Text = "[D]"
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Empty text never becomes the original, and setting the original text again does not count as
    ''' a change. Example: the designer sets "Cash" and code then sets "Card", so DynamicValue
    ''' becomes true; setting "Cash" again would have left it false. The handler is ignored in
    ''' design mode and after Translate has run.
    ''' </summary>
    Private Sub Me_TextChanged() Handles Me.TextChanged
        If Not Me.DesignMode And AutoTranslate Then
            If Translated Then Exit Sub
            If OriginValue.Length = 0 And Me.Text.Length > 0 Then
                OriginValue = Me.Text
            Else
                If OriginValue.Length > 0 Then
                    If OriginValue <> Me.Text Then DynamicValue = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Ctrl+left click in on-demand mode opens the translator for the original caption and
    ''' reloads it after OK; for a dynamic caption, a message is shown only when AutoTranslate is
    ''' on.
    ''' </summary>
    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate And Not DynamicValue Then
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    Dim nEditor As New frmTranslator(Me, "text", OriginValue)
                    If nEditor.ShowDialog() = DialogResult.OK Then
                        Me.Text = Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "text", OriginValue, Translation.Translator.ActiveLanguage, True)
                    End If
                    nEditor.Dispose()
                End If
            Else
                If AutoTranslate And e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    Call MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub
    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' Re-enables the control on each layout pass in on-demand mode, so a disabled button still
        ' receives the Ctrl+click.
        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._TranslateOnDemand Then Me.Enabled = True
    End Sub

#End Region
#Region "ILicence"
    ''' <summary>
    ''' Minimum licence level needed to show the button, where -1 means no requirement; it is used
    ''' only while LicencesAllowed is empty.
    ''' </summary>
    Public Property LicenceLevel As Licencing.LicenceLevels
    ''' <summary>
    ''' When this list has entries it takes precedence over LicenceLevel, and a -1 entry admits
    ''' every licence level.
    ''' </summary>
    Public Property LicencesAllowed As List(Of Licencing.LicenceLevels)
    ''' <summary>
    ''' This method only hides the button, never shows it, and acts only after the control is
    ''' created.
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
    ''' The requested value is applied only when the session licence passes the same list-or-level
    ''' rule; otherwise the button is forced hidden. Design mode skips the check.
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
    ''' <summary>
    ''' The description always comes from the current caption, whatever value is assigned.
    ''' </summary>
    Public Property ICSFieldDescription As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            iICSFieldDescription = Me.Text
        End Set
    End Property
    ''' <summary>
    ''' The caption control is always the button itself.
    ''' </summary>
    Public Property ICSCaptionControl As Control
        Get
            Return Me
        End Get
        Set(value As Control)
            iICSCaptionControl = Me
        End Set
    End Property
    Private iICSEnabled As Boolean = False
    Private iICSFieldDescription As String = ""
    Private iICSCaptionControl As Control = Nothing
    Public ReadOnly Property ICSValueOriginal As Object
        Get
            Return Me.iICSValueOriginal
        End Get
    End Property
    Private iICSValueOriginal As Object = Nothing
    ''' <summary>
    ''' The checked state is stored as the "ANO" or "NE" text passed through TranslateObject. The
    ''' baseline and ICSValueNew are therefore both text in the active language.
    ''' </summary>
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        Select Case Me.Checked
            Case False
                Me.iICSValueOriginal = Translation.Translator.TranslateObject("NE")
            Case True
                Me.iICSValueOriginal = Translation.Translator.TranslateObject("ANO")
            Case Else
                Me.iICSValueOriginal = Translation.Translator.TranslateObject("(není informace)")
        End Select
    End Sub
    ''' <summary>
    ''' Recomputed on every read from the live checked state, using the same mapping as
    ''' ICSSaveValue.
    ''' </summary>
    Public ReadOnly Property ICSValueNew As Object
        Get
            Select Case Me.Checked
                Case False
                    Return Translation.Translator.TranslateObject("NE")
                Case True
                    Return Translation.Translator.TranslateObject("ANO")
                Case Else
                    Return Translation.Translator.TranslateObject("(není informace)")
            End Select
        End Get
    End Property

#End Region
#Region "Methods"
    ''' <summary>
    ''' LicencesAllowed starts empty and LicenceLevel is -1, so the button stays visible until
    ''' either one is set.
    ''' </summary>
    Public Sub New()
        MyBase.New
        AutoTranslate = True
        Translated = False
        DynamicValue = False
        OriginValue = ""
        LicenceLevel = -1
        LicencesAllowed = New List(Of Licencing.LicenceLevels)
    End Sub
#End Region
End Class
