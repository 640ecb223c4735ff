' A text editor built on UltraTextEditor that adds NullText translation, permission checks on
' keyboard input, licence-based visibility, tracking of the Text value and a custom focus border.
' Every NullText assignment raises NullTextChanged, and its handler records the first non-empty
' value as OriginValue until Translate runs; a later change before that marks the control dynamic,
' and dynamic controls are not translated. KeyDown and KeyPress from the base control are
' re-raised through shadowing events only after CheckAccess passes. The Visible setter and
' ValidateLicenceLevel both compare the session licence with LicencesAllowed or LicenceLevel.
Imports System.ComponentModel
Imports Core.UI.Controls.ExtensionMethods
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports System.Drawing
Imports Ixleza.ERP
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

Public Class ITextEditor
    Inherits UltraTextEditor
    Implements ITranslatable, ILicenceDependent, ITrackableControl, IKeyboardNavigationSupport

    Public Event NullTextChanged()

    ''' <summary>
    ''' Built in the constructor; Translate and the Disposed handler both call into it.
    ''' </summary>
    Private WithEvents Tools As IEditorContextMenu

    ''' <summary>
    ''' Overloads hides the base property, so assignments made through an UltraTextEditor reference
    ''' reach the base setter and raise no NullTextChanged.
    ''' </summary>
    Public Overloads Property NullText As String
        Get
            Return MyBase.NullText
        End Get
        Set(ByVal value As String)
            MyBase.NullText = value
            RaiseEvent NullTextChanged()
        End Set
    End Property

#Region "Multilanguage control"

    Public Property AutoTranslate As Boolean = True
    ''' <summary>
    ''' Example: NullText set to "Name" and then "Surname" before the first Translate leaves
    ''' OriginValue "Name" and sets DynamicValue True.
    ''' </summary>
    Private Property Translated As Boolean = False
    Private Property DynamicValue As Boolean = False
    Private Property OriginValue As String = ""

    Public Event OnLanguageChange()

    Public Sub Translate() Implements ITranslatable.Translate
        ' Set even in design mode or with AutoTranslate off, so any later NullText change is no
        ' longer tracked.
        Translated = True
        If Me.DesignMode = False And AutoTranslate = True Then
            Select Case DynamicValue
                Case False
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        Me.NullText = OriginValue
                    Else
                        Select Case Translator.EnableTranslationMode
                            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                                '' Load text of Editor
                                Dim TranslatedValue As String = Translator.LoadObject(Me.IxlezaLocation(), "nulltext", Me.NullText)
                                Me.NullText = TranslatedValue
                            Case Translator.TranslatorMode._WriteUntranslated
                                '' Save base edited text
                                Translator.SaveObject(Me.IxlezaLocation(), "nulltext", Me.NullText)
                        End Select
                    End If
                ' Dynamic controls only get a "[D]" marker in _ShowTranslated mode and return
                ' before OnLanguageChange and Tools.Translate.
                Case True
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                        Me.NullText = "[D]"
                    End If
                    Exit Sub
            End Select
            RaiseEvent OnLanguageChange()
            Tools.Translate()
        End If
    End Sub

    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        '' Instant enable Editing because off document loading interrupt
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            Me.Enabled = True
        End If
    End Sub

    Private Sub Me_NullTextChanged() Handles MyClass.NullTextChanged
        If AutoTranslate = True And Translated = False Then
            If OriginValue.Length = 0 Then
                OriginValue = Me.NullText
            Else
                DynamicValue = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+Left click in on-demand mode opens the translator for OriginValue and reloads NullText
    ''' for the active language on OK. ModifierKeys must equal Control exactly, so Ctrl+Shift does
    ''' nothing.
    ''' </summary>
    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles MyClass.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate = True And DynamicValue = False Then
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    Dim Translate = New frmTranslator(Me, "nulltext", OriginValue)
                    If Translate.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Me.NullText = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "nulltext", OriginValue, Translator.ActiveLanguage, True)
                    End If
                    Translate.Dispose()
                End If
            Else
                If AutoTranslate = True And e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub
#End Region

#Region "AccessRight control"
    ''' <summary>
    ''' Zero or negative means no check; a positive value makes CheckAccess consult the permission
    ''' controller.
    ''' </summary>
    Public Property AccessRightID As Integer = -1

    ''' <summary>
    ''' Subscribers to this shadowing event see only keys that passed the access check; keys the
    ''' check rejects never reach them.
    ''' </summary>
    Public Shadows Event KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
    Private Sub AccessCheck_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Up/Down, Delete and F4 are checked with a message and also suppressed as key presses,
        ' while Tab is checked silently and only marked handled. Any other key is forwarded
        ' without a check.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            '' Dropdown cancel
            If CheckAccess(False) = False Then
                e.Handled = True
                e.SuppressKeyPress = True
            Else
                RaiseEvent KeyDown(sender, e)
            End If
        ElseIf e.KeyCode = Keys.Tab Then
            If CheckAccess(True) = False Then
                e.Handled = True
            Else
                RaiseEvent KeyDown(sender, e)
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            If CheckAccess(False) = False Then
                e.Handled = True
                e.SuppressKeyPress = True
            Else
                RaiseEvent KeyDown(sender, e)
            End If
        ElseIf e.KeyCode = Keys.F4 Then
            If CheckAccess(False) = False Then
                e.Handled = True
                e.SuppressKeyPress = True
            Else
                RaiseEvent KeyDown(sender, e)
            End If
        Else
            RaiseEvent KeyDown(sender, e)
        End If
    End Sub

    Public Shadows Event KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
    ''' <summary>
    ''' Every typed character is checked, so with a positive AccessRightID each keystroke goes
    ''' through CheckAccess.
    ''' </summary>
    Private Sub AccessCheck_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        If CheckAccess(False) = False Then
            e.Handled = True
        Else
            RaiseEvent KeyPress(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Online, returns the controller's verdict, with Not Silent passed as its second argument.
    ''' Offline, it shows the message whatever Silent is and denies.
    ''' </summary>
    Private Function CheckAccess(ByVal Silent As Boolean) As Boolean
        If AccessRightID > 0 Then
            If SQLClient.SQLServer.OnLine = True Then
                Return Users.Access.Controler.OveritOpravneni(AccessRightID, Not Silent)
            Else
                MsgBox("Access ID: " & AccessRightID & " required.")
            End If
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "License control"
    ''' <summary>
    ''' -1 means no minimum level. A non-empty LicencesAllowed takes precedence over LicenceLevel,
    ''' and -1 inside the list allows every licence.
    ''' </summary>
    Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = -1
    Public Property LicencesAllowed As New List(Of LicenceLevels)

    ''' <summary>
    ''' Can only hide the control, never show it, and does nothing before the handle is created.
    ''' Example: with an empty list, a LicenceLevel numerically above the session's hides it.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(CType(-1, LicenceLevels)) Then
                    Me.Visible = False
                End If
            Else
                If Not LicenceLevel = CType(-1, LicenceLevels) Then
                    If LicenceLevel > Session.Info.Licence.LicenceLevel Then
                        Me.Visible = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Outside design mode, a True assignment still ends up False when the licence rules reject the
    ''' session; setting Visible through a base-type reference bypasses this check.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            If DesignMode = True Then
                MyBase.Visible = value
            Else
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(CType(-1, LicenceLevels)) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    If LicenceLevel = CType(-1, LicenceLevels) Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                End If
            End If
        End Set
    End Property

#End Region

#Region "ICSExplore control"

    Private iICSEnabled As Boolean = False
    Public Property ICSEnabled As Boolean
        Get
            Return iICSEnabled
        End Get
        Set(value As Boolean)
            iICSEnabled = value
        End Set
    End Property

    Private iICSFieldDescription As String = ""
    Public Property ICSFieldDescription As String
        Get
            Return iICSFieldDescription
        End Get
        Set(value As String)
            iICSFieldDescription = value
        End Set
    End Property

    Private iICSCaptionControl As Control = Nothing
    Public Property ICSCaptionControl As Control
        Get
            Return iICSCaptionControl
        End Get
        Set(value As Control)
            iICSCaptionControl = value
        End Set
    End Property

    Private iICSValueOriginal As Object = Nothing
    ''' <summary>
    ''' Snapshot of Text used as the baseline; ICSValueOriginal stays Nothing until this is called,
    ''' while ICSValueNew always reads the live Text.
    ''' </summary>
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        iICSValueOriginal = Me.Text
    End Sub

    Public ReadOnly Property ICSValueNew As Object
        Get
            Return Me.Text
        End Get
    End Property

    Public ReadOnly Property ICSValueOriginal As Object
        Get
            Return iICSValueOriginal
        End Get
    End Property

#End Region

#Region "Rendering"

    Public Sub New()
        ' UserPaint is switched on so the Paint handler below can draw the focus border over the
        ' control.
        DrawFilter() = New ITextBoxDrawFilter
        '' set double buffering control
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        '' Context menu creation
        Me.ContextMenuStrip = New ContextMenuStrip
        Tools = New IEditorContextMenu(Me)
        Tools.SetContextMenuUltra(Me, "Options")
    End Sub

    Public Property ShowFocus As Boolean = True
    ''' <summary>
    ''' Toggled by Enter and Leave, which also invalidate so the border appears or disappears at
    ''' once.
    ''' </summary>
    Private IsEntered As Boolean = False
    Private Sub ITextEditor_Leave(sender As Object, e As EventArgs) Handles MyClass.Leave
        IsEntered = False
        Invalidate()
    End Sub

    Private Sub ITextEditor_Enter(sender As Object, e As EventArgs) Handles MyClass.Enter
        IsEntered = True
        Invalidate()
    End Sub

    Private Sub ITextEditor_Paint(sender As Object, e As PaintEventArgs) Handles MyClass.Paint
        If ShowFocus = False Then Exit Sub
        If IsEntered Then
            Dim CurrentBorder As Color = Color.CornflowerBlue
            Using b As Brush = New SolidBrush(CurrentBorder)
                ' Draws a 2-pixel bar down the left edge, single pixels at x=2 on the top and
                ' bottom rows, and a 1-pixel outline. On a 100x20 editor the outline rectangle is
                ' 0,0,99,19, because DrawRectangle covers width+1 pixels, so the right and bottom
                ' lines stay inside the client area.
                e.Graphics.FillRectangle(b, New Rectangle(0, 0, 2, Me.Height))
                e.Graphics.FillRectangle(b, New Rectangle(2, 0, 1, 1))
                e.Graphics.FillRectangle(b, New Rectangle(2, Me.Height - 1, 1, 1))
                Using p = New Pen(CurrentBorder, 1)
                    Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
                    e.Graphics.DrawRectangle(p, r)
                End Using
            End Using
        End If
    End Sub

    Private Sub ITextEditor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.Disposed
        ' Releases the helper created in the constructor together with the editor.
        Tools.Dispose()
    End Sub

#End Region
    ''' <summary>Keyboard navigation: the editor (or a part of it) holds the focus.</summary>
    Private ReadOnly Property IKeyboardNavigationSupport_Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            Return Me.ContainsFocus
        End Get
    End Property

    ''' <summary>
    ''' Exposes the base CanFocus to keyboard navigation.
    ''' </summary>
    Private ReadOnly Property IKeyboardNavigationSupport_CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            Return Me.CanFocus
        End Get
    End Property

End Class
