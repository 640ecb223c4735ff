Imports Ixleza.ERP
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Session
''' <summary>
''' Button whose caption follows the active language and which hides itself when the user's licence
''' does not cover it.
''' </summary>
Public Class IStandardButton
    Inherits Infragistics.Win.Misc.UltraButton
    Implements ITranslatable, ILicenceDependent

#Region " Translation "

    'Automatic cultural translation
    ' True means to auto translate the text
    Public Property AutoTranslate() As Boolean = True
    ' Interal variable indicating whether the control was translate or not
    Private Property Translated() As Boolean = False
    ' Variable indicating the text to be translated is changing dynamically therefore cannot be translated
    Private Property DynamicValue() As Boolean = False
    'Original text value, caught on the first text assignment
    Private Property OriginValue() As String = ""

    Public Sub Translate() Implements ITranslatable.Translate

        ' Set before any Text assignment below, so the TextChanged those assignments raise is not
        ' taken as a new origin or as dynamic text.
        Translated = True
        'Translate only if automatic and not in design mode
        If Not Me.DesignMode And AutoTranslate Then
            'Select decision based on dynamic value or not
            Select Case DynamicValue
                ' Static text: the basic language restores the first captured caption rather than
                ' looking it up.
                Case False
                    If Culture.Translation.Translator.BasicLanguage = Culture.Translation.Translator.ActiveLanguage Then
                        Text = OriginValue
                    Else
                        'Select type of translation
                        Select Case Culture.Translation.Translator.EnableTranslationMode
                            Case Culture.Translation.Translator.TranslatorMode._Translate, Culture.Translation.Translator.TranslatorMode._TranslateOnDemand, Culture.Translation.Translator.TranslatorMode._ShowTranslated, Culture.Translation.Translator.TranslatorMode._ShowUntranslated
                                'Live translation
                                Text = Culture.Translation.Translator.LoadObject(Me.IxlezaLocation(), "text", Me.Text)
                            ' Translator mode records the current caption and leaves the displayed
                            ' text unchanged.
                            Case Culture.Translation.Translator.TranslatorMode._WriteUntranslated
                                'Translator
                                Culture.Translation.Translator.SaveObject(Me.IxlezaLocation(), "text", Me.Text)
                        End Select
                    End If

                ' Dynamic text is never looked up; only client mode swaps it for a marker.
                Case True
                    'Changing text, do not translate only visuals
                    If Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._ShowTranslated Then
                        'Dynamic text indication
                        Text = "[D]"
                    End If
            End Select
        End If
        ' Later changes made by code are taken as dynamic text again.
        Translated = False


    End Sub

    'User has changed the text
    Private Sub Me_TextChanged() Handles Me.TextChanged

        'Change to dynamic only in the autotranslation
        If Not Me.DesignMode And AutoTranslate And Not Translated Then
            ' OriginValue is only ever set here, so it always holds the first non-empty caption.
            ' DynamicValue is only ever set to True, so a button stays dynamic once its text
            ' differs from that caption.
            If OriginValue.Length = 0 And Me.Text.Length > 0 Then
                'Catch the first text when assigning
                OriginValue = Me.Text
            ElseIf OriginValue.Length > 0 Then
                'Any following change after the beginning
                If OriginValue <> Me.Text Then DynamicValue = True

            End If
        End If
    End Sub

    'Ctrl + left click shows custom translator
    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' The editor opens only in debug mode, on a Ctrl + left click.
        If Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate And Not DynamicValue Then
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys() = Keys.Control Then

                    ' The dialog edits the original caption, not the text currently displayed.
                    Dim tempTranslator As New frmTranslator(Me, "text", Me.OriginValue)

                    If tempTranslator.ShowDialog() = DialogResult.OK Then
                        'Retranslate object
                        Translated = True
                        Text = Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "text", Me.OriginValue, Culture.Translation.Translator.ActiveLanguage, True)
                        Translated = False
                    End If

                    ' A form shown with ShowDialog is not disposed when it closes.
                    tempTranslator.Dispose()
                End If
            Else
                If AutoTranslate And e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys() = Keys.Control Then
                    'User try to translate dynamic control not allowed
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A disabled control receives no mouse events, so without this the Ctrl + click editor could
    ''' not open on a disabled button.
    ''' </summary>
    Private Sub Me_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        'Keep the control enabled while translating in debug mode
        If Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Me.Enabled = True
    End Sub


#End Region

#Region " Licence Level Hide/Show "

    ''' <summary>
    ''' Not_Defined sets no minimum. Any other value hides the button when it compares above the
    ''' user's licence level, e.g. a level of 3 is hidden at 2 and shown at 3 or above.
    ''' </summary>
    Public Property LicenceLevel() As Licencing.LicenceLevels = LicenceLevels.Not_Defined
    ''' <summary>
    ''' When not empty, this list replaces the LicenceLevel check entirely. Listing Not_Defined
    ''' shows the button to every licence.
    ''' </summary>
    Public Property LicencesAllowed() As New List(Of Licencing.LicenceLevels)

    'Audit development or client licence
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' Does nothing before the handle exists. This method only ever hides and never makes the
        ' button visible again.
        If Me.Created Then
            'Audit user specified list of taged licences
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(Ixleza.ERP.Licencing.LicenceLevels.Not_Defined) Then
                    'Hide this object from client
                    Visible = False
                End If
            Else
                'Audit licence level control
                If LicenceLevel <> LicenceLevels.Not_Defined And LicenceLevel > Info.Licence.LicenceLevel Then
                    'Hide this object from client
                    Visible = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Declared Overloads, not Overrides: setting Visible through a Control or UltraButton
    ''' reference reaches MyBase.Visible and skips the licence check.
    ''' </summary>
    Public Overloads Property Visible() As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            ' In the designer the requested value always applies, so restricted buttons stay
            ' editable.
            If Me.DesignMode Then
                MyBase.Visible = value
                Exit Property
            End If

            'Audit user specified list of taged licences
            If LicencesAllowed.Count > 0 Then
                'Centralized authorization access
                If LicencesAllowed.Contains(Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(Ixleza.ERP.Licencing.LicenceLevels.Not_Defined) Then
                    MyBase.Visible = value
                Else
                    ' A request to show is turned into hidden when the licence does not allow it.
                    ' A request to hide is always honoured.
                    MyBase.Visible = False
                End If
            Else
                'Audit licence level control
                If LicenceLevel = LicenceLevels.Not_Defined Or LicenceLevel <= Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property

#End Region
End Class
