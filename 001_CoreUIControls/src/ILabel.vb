' Extends the Infragistics label with text translation and licence-gated visibility. Text changes
' seen before the first Translate call fix the original text or mark the label as set by code.
' Translate uses that state to restore, look up, record or flag the text according to the
' translator mode. In on-demand mode Ctrl+left-click edits the translation in a dialog. Licence
' checks in ValidateLicenceLevel and the shadowed Visible setter decide whether the label may be
' shown.
Imports Infragistics.Win.Misc
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

Public Class ILabel : Inherits UltraLabel : Implements ITranslatable, ILicenceDependent
    Public Property AutoTranslate As Boolean
    Private Property Translated As Boolean
    Private Property DynamicValue As Boolean
    Private Property OriginValue As String
    ''' <summary>
    ''' Backing field for LicenceLevel. Starting at Any leaves the label unrestricted unless a level
    ''' or allowed list is set.
    ''' </summary>
    Dim intLicenceLevel As LicenceLevels = LicenceLevels.Any

    Sub New()
        AutoTranslate = True
        Translated = False
        DynamicValue = False
        OriginValue = ""

        Me.LicencesAllowed = New List(Of LicenceLevels)()
        ' Double-buffered painting with all painting done in WM_PAINT, which reduces flicker when
        ' the text is swapped.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

#Region "Translation"
    Public Sub Translate() Implements ITranslatable.Translate
        Dim intTranslation As Boolean = True
        ' From here on, TextChanged no longer updates OriginValue or DynamicValue.
        Translated = True
        If Me.DesignMode = False And AutoTranslate Then
            Select Case DynamicValue
                Case False
                    ' The base language needs no lookup, so the remembered original text is put
                    ' back.
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        Me.Text = OriginValue
                        Exit Sub
                    End If
                    Select Case Translator.EnableTranslationMode
                        Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                            ' Translate-type modes replace the text with the lookup result for
                            ' this location and the "text" key.
                            Me.Text = Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                        Case Translator.TranslatorMode._WriteUntranslated
                            ' Write mode leaves the text unchanged and stores it for later
                            ' translation.
                            Translator.SaveObject(Me.IxlezaLocation, "text", Me.Text)
                    End Select
                Case intTranslation
                    ' Labels whose text code changed get "[D]" only when showing translations;
                    ' otherwise their text is left alone.
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then Me.Text = "[D]"
            End Select
        End If
    End Sub

    Private Sub Me_TextChanged() Handles Me.TextChanged
        If Me.DesignMode = False And AutoTranslate And Translated = False Then
            ' Captures only before Translate runs; empty text is never stored as the original, so
            ' clearing the label first does not block capture.
            If OriginValue.Length = 0 And Me.Text.Length > 0 Then OriginValue = Me.Text
            If OriginValue.Length > 0 Then If OriginValue <> Me.Text Then DynamicValue = True
        End If
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If Translator.EnableTranslationMode <> Translator.TranslatorMode._TranslateOnDemand Then Exit Sub
        If AutoTranslate And DynamicValue = False Then
            ' Exactly Ctrl held with the left button; any extra modifier skips the dialog.
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                Dim translatorDialog As New frmTranslator(Me, "text", Me.OriginValue)
                ' The dialog receives the original text, and on OK the text is reloaded for the
                ' active language.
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
        ' Forces the label enabled in on-demand mode so it can still take the Ctrl+click.
        Me.Enabled = True
    End Sub
#End Region
#Region "Licencing"
    Public Property LicenceLevel As LicenceLevels
        Get
            Return intLicenceLevel
        End Get
        Set(value As LicenceLevels)
            intLicenceLevel = value
        End Set
    End Property

    Public Property LicencesAllowed As List(Of LicenceLevels)

    ''' <summary>
    ''' Does nothing before the handle is created. It only ever sets Visible to False, leaving
    ''' visible labels to the setter below.
    ''' </summary>
    Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then 'List of allowed licences given
                ' Hidden unless the allowed list holds the session's level or Any.
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.Any) Then Me.Visible = False
            Else
                ' Without a list, a set level above the session's level hides the label; Any never
                ' hides it.
                If LicenceLevel <> LicenceLevels.Any And LicenceLevel > Session.Info.Licence.LicenceLevel Then Me.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Because this Shadows the base property, the filter applies only when assigned through ILabel
    ''' or ILicenceDependent.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            ' There is no design-mode bypass, so every assignment, including from the designer,
            ' goes through the licence check.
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
