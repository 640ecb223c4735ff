Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Shared
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture

''' <summary>
''' Represents a Windows check box control, also allowing three states (include <c>Indeterminate</c>).
''' </summary>
''' <remarks>
''' <para>The <see cref="UltraCheckEditor"/> is a standard Windows Forms <b>CheckBox</b> that
'''   fully exposes the Infragistics appearance framework. You can provide different colors,
'''   fonts, images, padding, borders, alignment, and backgrounds for every state of a check
'''   box object including its glyph and text areas. You can also provide tooltips and 
'''   active tracking options.
''' </para>
''' <para>In addition to the standard Windows Forms appearance, the check box has an <b>Images</b>
'''   property. Using this simple property you can provide your own images for all the states of a
'''   check box, including customized <i>Indeterminate</i> state images that automatically loop and
'''   animate when the control is initialized if the image is animated (for example, animated GIFs
'''   and active icons). If you do not supply the Images then the user control is rendered using
'''   its standard Windows Forms appearance.</para>
''' <para>With all these special properties and capabilities, the <b>UltraCheckEditor</b>
'''   remains completely compatible with standard Windows Forms <b>CheckBox</b> usage and 
'''   can be used seamlessly as its native counterpart.</para> 
''' </remarks>
Public Class IStandardCheckBox
    Inherits UltraCheckEditor
    Implements ITranslatable, ILicenceDependent, ITrackableControl

    ''' <summary>
    ''' LicenceLevel -1 means no minimum level, and an empty LicencesAllowed list makes the licence
    ''' check fall back to LicenceLevel.
    ''' </summary>
    Public Sub New()

        Me.AutoTranslate = True
        Me.Translated = False
        Me.DynamicValue = False
        Me.OriginValue = ""
        Me.LicenceLevel = -1
        Me.LicencesAllowed = New List(Of Licencing.LicenceLevels)

    End Sub

    Public Property AutoTranslate() As Boolean


    ''' <summary>
    ''' Set by Translate, after which TextChanged stops capturing OriginValue and stops flagging the
    ''' caption as dynamic.
    ''' </summary>
    Private Property Translated() As Boolean
    Private Property DynamicValue() As Boolean
    Private Property OriginValue() As String

    ''' <summary>
    ''' Translated is set before any Text assignment below, so the translated caption is never
    ''' captured as OriginValue or taken as a dynamic change.
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate

        'Pozadavek na preklad, Me je viditelny
        Me.Translated = True

        If Me.DesignMode = False Then
            If Me.AutoTranslate = True Then

                Select Case Me.DynamicValue
                    Case False '-- staticka polozka, prelozit

                        If Translation.Translator.BasicLanguage = Translation.Translator.ActiveLanguage Then

                            ' In the basic language the caption captured at creation is restored,
                            ' with no translation lookup.
                            Me.Text = Me.OriginValue

                        Else

                            '-- jen pokud je na formu povoleno "Prekladaci"
                            Select Case Translation.Translator.EnableTranslationMode
                                Case Translation.Translator.TranslatorMode._Translate, Translation.Translator.TranslatorMode._ShowUntranslated, Translation.Translator.TranslatorMode._TranslateOnDemand, Translation.Translator.TranslatorMode._ShowTranslated
                                    Me.Text = Translation.Translator.LoadObject(Me.IxlezaLocation(), "text", Me.Text)


                                ' Here the current caption is saved under this control's location
                                ' instead of being loaded.
                                Case Translation.Translator.TranslatorMode._WriteUntranslated
                                    '-- Spusteno z prekladaciho Nastroje, nutno ulozit

                                    '-- Nastaveni stringu testu
                                    '-- Poz. zde vyuzivam typ Object, v ostatnich type: String, Int, Boolean, Date, Double atd.
                                    Translation.Translator.SaveObject(Me.IxlezaLocation, "text", Me.Text)

                            End Select

                        End If

                    ' A caption changed at runtime is never translated, and in StaticDialog mode
                    ' it only shows the "[D]" marker.
                    Case True '-- dynamicka polozka

                        '-- Dynamic filter, print [Dynamic]
                        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._ShowTranslated Then
                            Me.Text = "[D]"
                        End If

                End Select

            End If

        End If

    End Sub

    ''' <summary>
    ''' The first non-empty text becomes OriginValue. Any later different text before Translate
    ''' marks the control dynamic, and nothing shown here clears that flag.
    ''' </summary>
    Private Sub Me_TextChanged() Handles Me.TextChanged

        '--Me.DesignMode == console not avaible!!
        If Me.DesignMode = False Then
            If Me.AutoTranslate = True Then

                '-- Pokud neni Me.Transated tak by se meli nahravat cizi jazyky, pokud ano tak TextChange je spustena v [Me.LoadLanguage]
                If Me.Translated = False Then
                    '-- Aby se TextChanged spustila jen kdyz se objekt vytvari (Me.OriginValue = 'prazdne') zajisti to vlastnost [Me.Translated]
                    If Me.OriginValue.Length = 0 And Me.Text.Length > 0 Then

                        Me.OriginValue = Me.Text

                    Else

                        If Me.OriginValue.Length > 0 Then
                            If Not Me.OriginValue = Me.Text Then
                                '-- Pokud dojde ke zmene PUVODNIHO TEXTOVEHO RETEZCE, btn.Text v dobe runtime, oznac objekt jako dynamicky
                                '-- a v metode [Public Translate] vykresli [Ignored], v dobe DesignMode vykresli [Dynamic]
                                Me.DynamicValue = True
                            End If
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._TranslateOnDemand Then
            If Me.AutoTranslate = True Then
                '-- Adding CTRL + LeftClick control for Translators
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = System.Windows.Forms.Keys.Control Then

                    ' The dialog is keyed by the caption captured at creation, not by the current,
                    ' possibly translated, text.
                    Dim frm As New frmTranslator(Me, "text", Me.OriginValue)
                    If frm.ShowDialog = DialogResult.OK Then
                        Me.Text = Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "text", Me.OriginValue, Translation.Translator.ActiveLanguage, True)
                    End If
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here.
                    frm.Dispose()

                End If

            Else

                '-- Adding CTRL + LeftClick control for Translators
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = System.Windows.Forms.Keys.Control Then

                    MsgBox("Dynamic control. Can't be translated outside a code.")

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' A disabled control gets no mouse events, so in BasicDialog mode it is kept enabled for the
    ''' Ctrl+click handler.
    ''' </summary>
    Private Sub Me_Layout(sender As System.Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout

        If Translation.Translator.EnableTranslationMode = Translation.Translator.TranslatorMode._TranslateOnDemand Then
            Me.Enabled = True
        End If

    End Sub

#Region "Licencing"

    ' Minimum licence level for this control
    Public Property LicenceLevel As Licencing.LicenceLevels
    ' List of allowed licence levels
    Public Property LicencesAllowed As List(Of Licencing.LicenceLevels)

    ''' <summary>
    ''' Validate licence level for this control. If current user licence is not avaible, hide
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' Skip if parent is not created
        If Not Me.Created Then Return
        ' Check allowed
        If LicencesAllowed.Count > 0 Then
            ' A -1 entry admits every licence. This only hides the control, and the Visible setter
            ' keeps it hidden.
            If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) AndAlso Not LicencesAllowed.Contains(-1) Then
                Me.Visible = False
            End If
        Else
            ' -1 means no restriction. Otherwise the control hides when the required level is
            ' above the user's, e.g. required 3 and user 2.
            If Me.LicenceLevel = -1 Then

            ElseIf Me.LicenceLevel > Session.Info.Licence.LicenceLevel Then
                Me.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Licence depending property. If current licence cannot display this control
    ''' set it to false
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property Visible() As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Setting from designer
            If Me.DesignMode Then
                ' The designer sets visibility without any licence check.
                MyBase.Visible = value
                Return
            End If
            ' Check allowed
            If LicencesAllowed.Count > 0 Then
                ' The rules match ValidateLicenceLevel, so a request to show a disallowed control
                ' becomes False. Calls through a base-class reference skip this setter.
                If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) OrElse LicencesAllowed.Contains(-1) Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            Else
                If Me.LicenceLevel = -1 OrElse Me.LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else : MyBase.Visible = False
                End If
            End If
        End Set
    End Property
#End Region

#Region " Ilcs Support "

    ''' <summary>
    ''' Indicator if click analysis to this control is enabled
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ICSEnabled As Boolean

    ''' <summary>
    ''' Get/Set description of this control. Should be equal to Text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Property ICSFieldDescription As String
        Get
            ' This always reports the current caption, so after Translate it is the translated
            ' text.
            Return MyBase.Text
        End Get
        Set(value As String)
            Me.iICSFieldDescription = MyBase.Text
        End Set
    End Property

    ''' <summary>
    ''' Get control, which is used as caption. Maybe caption is same control, or label
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Property ICSCaptionControl As System.Windows.Forms.Control
        Get
            ' The check box carries its own caption, so it is always its own caption control.
            Return Me
        End Get
        Set(value As System.Windows.Forms.Control)
            Me.iICSCaptionControl = Me
        End Set
    End Property

    ''' <summary>
    ''' Save original value of the field for Ilcs
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        ' The value is stored as translated words, not as a Boolean, so the original and new
        ' values compare in the active language. Call this before the user edits.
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
    ''' Get new value of a field to store result to ILCS
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ICSValueNew As Object
        Get
            ' This uses the same words as ICSSaveValue, so an unchanged box gives an equal
            ' original and new value.
            Select Case Me.Checked
                Case False
                    Return Translation.Translator.TranslateObject("NE")
                Case True
                    Return Translation.Translator.TranslateObject("ANO")
            End Select
            Return Translation.Translator.TranslateObject("(není informace)")
        End Get
    End Property

    ''' <summary>
    ''' Stored original value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ICSValueOriginal As Object
        Get
            Return iICSValueOriginal
        End Get
    End Property

    Private iICSEnabled As Boolean = False
    Private iICSFieldDescription As String = ""
    Private iICSCaptionControl As Windows.Forms.Control = Nothing
    ''' <summary>
    ''' This stays Nothing until ICSSaveValue is called.
    ''' </summary>
    Private iICSValueOriginal As Object = Nothing

#End Region

End Class
