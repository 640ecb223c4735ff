Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

''' <summary>
''' Dropdown button that keeps its first non-empty Text as the base-language caption and hides
''' itself when the session licence does not qualify.
''' </summary>
Public Class IStandardDropdownButton
    Inherits UltraDropDownButton
    Implements ITranslatable
    Implements ILicenceDependent

    ''' <summary>
    ''' With an empty LicencesAllowed and a Null LicenceLevel, the button is shown for every
    ''' licence.
    ''' </summary>
    Public Sub New()

        AutoTranslate = True
        Translated = False
        DynamicValue = False
        OriginValue = ""
        LicenceLevel = LicenceLevels.Null
        LicencesAllowed = New List(Of Licencing.LicenceLevels)

    End Sub

    'Automatický preklad
    Public Property AutoTranslate As Boolean
    'Bola control preložená?
    Private Property Translated As Boolean
    'Nastaví dynamickú premennú
    Private Property DynamicValue As Boolean
    'Pôvodná hodnota
    Private Property OriginValue As String

    ''' <summary>
    ''' Translated is set before any Text change, so the TextChanged handler stops tracking and does
    ''' not take the translated caption for a change made from code.
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate
        ' This stays True, so the second case below matches DynamicValue = True.
        Dim translatedItem As Boolean = True

        'Nastavenie prekladu
        Translated = True

        'Spracujeme definovasnú kultúru
        If Not DesignMode And AutoTranslate Then

            'Zmena hotnoty Textu
            Select Case DynamicValue
                ' Static caption: the base language restores OriginValue; other languages load by
                ' control location under the key "text".
                Case False
                    'Prekladame statike hodnoty
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        'Ak je prekladaný jazyk Základny jazyk
                        Text = OriginValue
                    Else
                        'Ak je vybraný iný jazyk
                        Select Case Translator.EnableTranslationMode
                            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._TranslateOnDemand, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated
                                'Manažovaný preklad
                                Text = Translator.LoadObject(TypeExtensions.IxlezaLocation(Me), "text", Text)
                            ' Save mode stores the caption currently in Text.
                            Case Translator.TranslatorMode._WriteUntranslated
                                Translator.SaveObject(TypeExtensions.IxlezaLocation(Me), "text", Text)
                        End Select
                    End If
                ' A caption set from code is never loaded from stored translations.
                Case translatedItem
                    'Prekladáme dynamic hodnoty
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                        Text = "[D]"
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Tracking runs only before the first Translate. The first non-empty Text becomes OriginValue,
    ''' and any later different Text marks the caption dynamic.
    ''' </summary>
    Private Sub Me_TextChanged() Handles Me.TextChanged
        If Not DesignMode And AutoTranslate And Not Translated Then
            If OriginValue.Length = 0 And Text.Length > 0 Then
                'Nastav pôvodnú hodnotu
                OriginValue = Text
            Else
                'Ak bola zmena hodnoty Controlu, prekladaj dynamicky
                If OriginValue.Length > 0 Then
                    If OriginValue <> Text Then
                        'Nastav dynamickú hodnotu
                        DynamicValue = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            'Ak bol vybraný Autopreklad
            If AutoTranslate And Not DynamicValue Then
                ' ModifierKeys must equal Keys.Control exactly, so Ctrl+Shift+click does not open
                ' the editor.
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    'Inicializácia prekladača
                    Dim oTranslator As New frmTranslator(Me, "text", OriginValue)
                    ' The editor gets OriginValue, so translators work from the base-language
                    ' caption. On OK the caption is reloaded for the active language.
                    If oTranslator.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Text = Translator.LoadObjectOnDemand(TypeExtensions.IxlezaLocation(Me), "text", OriginValue, Translator.ActiveLanguage, True)
                    End If
                    'Uvoľni prekladač
                    oTranslator.Dispose()
                End If
            Else
                'Dynamické overlay
                If AutoTranslate And e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub

    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            ' Disabled controls get no mouse input. In this mode the button is re-enabled on every
            ' layout so Ctrl+click keeps reaching the editor.
            MyBase.Enabled = True
        End If
    End Sub

    'Prediska licencie, ktoru implementovalo tlacidlo
    Public Property LicenceLevel As LicenceLevels
    'Zoznamom licencii, ktore este povolili vidiet button
    Public Property LicencesAllowed As List(Of LicenceLevels)
    'Validacia licencnej triedy aktivneho zakaznika
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        'Vykona sa kontrola, ak je button uz vytvorny
        If Created() Then
            'Overenie, ci je button dostupny pre danu instalaciu
            If LicencesAllowed.Count > 0 Then
                'Zoznam moznych licencii
                If Not LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.Null) Then
                    ' This runs only once the handle exists. It only ever hides; it never shows
                    ' the button again.
                    Visible = False
                End If
            Else
                'Jedna licencia povolena na spinenie
                If LicenceLevel <> LicenceLevels.Null And LicenceLevel > Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                    ' A single level acts as a minimum. The button hides when LicenceLevel is
                    ' above the session's level, and Null sets no minimum.
                    Visible = False
                End If
            End If
        End If
    End Sub
    'Prerobenie ovladania visibility
    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            'Validacia v dizajnovom rezime
            If DesignMode Then
                ' In the designer the licence is ignored so the button stays editable.
                MyBase.Visible = value
            Else
                'Overenie, ci je button dostupny pre danu instalaciu
                If LicencesAllowed.Count > 0 Then
                    'Zoznam moznych licencii
                    If LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.Null) Then
                        ' A Null entry in the list admits every licence. A requested True is
                        ' honoured only when the licence qualifies, and False is always honoured.
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    'Jedna licencia povolena na spinenie
                    If LicenceLevel = LicenceLevels.Null Or LicenceLevel <= Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                End If
            End If
        End Set
    End Property
End Class
