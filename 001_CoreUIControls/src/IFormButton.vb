' Owner-drawn push button whose face is built from left, middle and right bitmap pieces, picked by
' colour model and by the enabled, hover and pressed state, with the caption and an optional icon
' drawn over it. Mouse and focus handlers set flags and invalidate, and the Paint handler reads
' those flags to choose a piece set. Layout fixes the height and loads the piece set once, while
' setting ColorModel disposes and reloads it. A left click or Enter raises the button's own Click
' event. The caption takes part in translation: TextChanged records the first caption as static
' until Translate runs, and Translate then loads, saves or restores text depending on translator
' mode; licence rules gate visibility.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Ixleza.ERP
Imports Ixleza.ERP.Session
Imports Ixleza.ERP.Covers
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Culture.Translation

Public Class IFormButton
    Inherits Control
    Implements ITranslatable
    Implements ILicenceDependent

    ''' <summary>
    ''' When False, caption tracking, Translate and the Ctrl+click translator all do nothing for
    ''' this button.
    ''' </summary>
    Public Property AutoTranslate As Boolean = True
    ''' <summary>
    ''' Set by Translate; from then on TextChanged stops recording OriginValue and DynamicValue, so
    ''' later caption changes (including those Translate makes itself) are not tracked.
    ''' </summary>
    Private Property Translated As Boolean = False
    ''' <summary>
    ''' True once the caption differs from the first recorded one; such a caption is treated as set
    ''' by code and is never looked up or saved.
    ''' </summary>
    Private Property DynamicValue As Boolean = False
    ''' <summary>
    ''' First non-empty caption seen; restored when the active language is the basic one and passed
    ''' as the source text to the on-demand translator.
    ''' </summary>
    Private Property OriginValue As String = ""

    Public Sub Translate() Implements ITranslatable.Translate
        ' Always True, so the Case hasWarning branch below matches exactly when DynamicValue is
        ' True.
        Dim hasWarning As Boolean = True
        'IMPORTANT -> Translate method is used for user defined elements only, so judgement of what is relevant and what is not is up to their system settings
        '              this method is called DESPITE automatic translation mode or translation mode setting is enabled

        'Translate Method
        Translated = True
        If Not Me.DesignMode And AutoTranslate Then
            Select Case DynamicValue
                Case False
                    ' Static caption in the basic language is restored from OriginValue rather
                    ' than looked up.
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        Me.Text = OriginValue
                    Else
                        ' Four modes replace the caption with the loaded text, WriteUntranslated
                        ' stores the current caption under this control's location without
                        ' changing it, and any other mode leaves the caption as it is.
                        Select Case Translator.EnableTranslationMode
                            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                                Me.Text = Translator.LoadObject(Me.IxlezaLocation(), "text", Me.Text)
                            Case Translator.TranslatorMode._WriteUntranslated
                                Translator.SaveObject(Me.IxlezaLocation(), "text", Me.Text)
                        End Select
                    End If
                ' A dynamic caption is only replaced by the marker "[D]" in ShowTranslated mode;
                ' in every other mode it is left alone.
                Case hasWarning
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                        Me.Text = "[D]"
                    End If
            End Select
        End If
    End Sub

    Private Sub Me_TextChanged() Handles Me.TextChanged
        ' Example: the designer sets "Save", so OriginValue becomes "Save"; code later sets "Save
        ' (3)", so DynamicValue becomes True and stays True even if "Save" is set again. An empty
        ' first caption records nothing.
        If Not Me.DesignMode And AutoTranslate And Not Translated Then
            If OriginValue.Length = 0 And Me.Text.Length > 0 Then
                'Read only first time, use this only to determine, that it should work normally without subscribing into translation process
                OriginValue = Me.Text
            Else
                If OriginValue.Length > 0 Then
                    'any changes of label -> dynamic value of text variable modifies static label
                    If OriginValue <> Me.Text Then
                        DynamicValue = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In OnDemand mode with AutoTranslate on and a static caption, Ctrl+left click opens the translator for the
    ''' original caption. On OK it reloads the caption for the active language.
    ''' CaptionButton_MouseDown handles the same event and sets the pressed state too.
    ''' </summary>
    Private Sub ILabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' The Ctrl+click translator exists only in on-demand mode.
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate And Not DynamicValue Then
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    Using translatorForm As New frmTranslator(Me, "text", OriginValue)
                        If translatorForm.ShowDialog = DialogResult.OK Then
                            Me.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "text", OriginValue, Translator.ActiveLanguage, True)
                        End If
                    End Using
                End If
            Else
                ' Reached when AutoTranslate is off or the caption is dynamic; the AutoTranslate
                ' test here limits the message to dynamic captions.
                If AutoTranslate And e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    'Gadget : Quick Translator - Replacement of block below (MsgBox) for runtime context
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub

    Private Sub Me_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' Runs on every layout pass and from the constructor, so in on-demand mode any disabling
        ' is undone at the next layout.
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            'Control should be always enabled in On Demand mode
            Me.Enabled = True
        End If
    End Sub
#Region " Licence "

    ''' <summary>
    ''' Minimum level used only when LicencesAllowed is empty; None means no limit. The comparisons
    ''' rely on the numeric order of LicenceLevels.
    ''' </summary>
    Public Property LicenceLevel As Licencing.LicenceLevels = LicenceLevels.None

    ''' <summary>
    ''' When non-empty, lists the levels that may see the button; containing None admits every
    ''' level, and LicenceLevel is then ignored.
    ''' </summary>
    Public Property LicencesAllowed As New List(Of LicenceLevels)
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' Does nothing before the handle is created, and only ever hides the button, never shows
        ' it again.
        If Created Then
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.None) Then
                    Me.Visible = False
                End If
            Else
                ' Example: LicenceLevel above the session's level hides the button; an equal or
                ' lower level leaves it as it is.
                If Not (LicenceLevel = LicenceLevels.None) And LicenceLevel > Session.Info.Licence.LicenceLevel Then Me.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overloads hides Control.Visible instead of overriding it, so assignments made through a
    ''' Control reference skip these checks, while those through this type or ILicenceDependent go
    ''' through them.
    ''' </summary>
    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The designer shows the button regardless of licence.
            If Me.DesignMode Then
                MyBase.Visible = value
            Else

                ' False always passes through; True takes effect only under the same rules as
                ' ValidateLicenceLevel, otherwise the button is forced hidden.
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.None) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    If LicenceLevel = LicenceLevels.None Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If

                End If
            End If
        End Set
    End Property

#End Region

#Region "Properties"

    Public Enum ButtonState
        [Base] = 1
        Hover = 2
        Pressed = 3
    End Enum

    ''' <summary>
    ''' The ButtonStyle setter only stores the value; the new height rule and spacing apply on the
    ''' next Layout and Paint.
    ''' </summary>
    Dim iButtonStyle As ButtonStyles = ButtonStyles.StandardButton
    Dim iColorModel As ColorModels = ColorModels.Silver

    Public Property ButtonStyle() As ButtonStyles
        Get
            Return Me.iButtonStyle
        End Get
        Set(value As ButtonStyles)
            iButtonStyle = value
        End Set
    End Property

    Public Property ColorModel() As ColorModels
        Get
            Return Me.iColorModel
        End Get
        Set(value As ColorModels)
            iColorModel = value
            ' ForceSet makes SetImages reload even after the first load, disposing the old pieces
            ' first.
            SetImages(True)
            Invalidate(False)
        End Set
    End Property

    Public Enum ButtonStyles
        StandardButton = 1
        DialogPanelButton = 2
    End Enum

    Public Enum ColorModels
        Silver = 1
        Blue = 2
        SeaGrass = 3
        TilePanel = 10
        SilverInBar = 15
    End Enum

    Private Property IsPressed As Boolean = False
    Private Property IsHovered As Boolean = False

    ''' <summary>
    ''' Overridden to repaint on change; MyBase.Text still raises TextChanged, so translation
    ''' tracking keeps working.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            Invalidate(False)
        End Set
    End Property


    Dim iImage As Bitmap = Nothing
    ''' <summary>
    ''' Drawn as a 16x16 icon at (6,6) and shifts the caption right; the Disposed handler does not
    ''' dispose it.
    ''' </summary>
    Public Property Image() As Bitmap
        Get
            Return Me.iImage
        End Get
        Set(value As Bitmap)
            Me.iImage = value
            Invalidate(False)
        End Set
    End Property

#End Region


#Region "Events"
    'Define the event in the class:
    Public Event Click As ClickEventHandler
    ''' <summary>
    ''' Declaring Click here hides Control.Click; handlers attached through this type receive only
    ''' what MyButton_Click and the Enter key raise.
    ''' </summary>
    Public Delegate Sub ClickEventHandler(sender As Object, e As EventArgs)
    Private Sub MyButton_Click(sender As Object, e As EventArgs) Handles Me.MouseClick

        If Me.IsDisposed = True Then Exit Sub
        ' Only the left button clicks; the type test lets non-mouse arguments through.
        If TypeOf e Is MouseEventArgs AndAlso DirectCast(e, MouseEventArgs).Button <> MouseButtons.Left Then Exit Sub


        ' Disabling first means clicks pumped by DoEvents while handlers run reach a disabled
        ' control; DoEvents also processes pending messages, such as the repaint to the disabled
        ' look, before handlers start.
        Try
            Me.Enabled = False
            Application.DoEvents()
            RaiseEvent Click(sender, e)
        Finally
            ' This runs even when a handler throws, and exceptions from handlers are passed
            ' on. The control always ends enabled, even if a handler disabled it.
            Me.Enabled = True
        End Try
    End Sub

    ''MouseDown event of link
    Private Sub CaptionButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Pressed look lasts until MouseUp; ILabel_MouseDown handles the same event for Ctrl+click
        ' translation.
        IsPressed = True
        Invalidate(False)
    End Sub
    'MouseUp event of link
    Private Sub CaptionButton_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        IsPressed = False
        Invalidate(False)
    End Sub


    'MouseEnter event of link
    Private Sub CaptionButton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        IsHovered = True
        Invalidate(False)
    End Sub
    'MouseLeave event of link
    Private Sub CaptionButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        IsHovered = False
        Invalidate(False)
    End Sub


    ''' <summary>
    ''' These initial pieces are the Blue model's resources; since ColorModel starts as Silver and
    ''' ImagesNotSet is True, the first Layout replaces them with the Silver set.
    ''' </summary>
    Private Property ImgBaseLeft As Bitmap = My.Resources.btn3_normal_l
    Private Property ImgBaseRight As Bitmap = My.Resources.btn3_normal_r
    Private Property ImgBaseMid As Bitmap = My.Resources.btn3_normal_m

    Private Property ImgHoverLeft As Bitmap = My.Resources.btn3_hov_l
    Private Property ImgHoverRight As Bitmap = My.Resources.btn3_hov_r
    Private Property ImgHoverMid As Bitmap = My.Resources.btn3_hov_m

    Private Property ImgPressedLeft As Bitmap = My.Resources.btn3_press_l
    Private Property ImgPressedRight As Bitmap = My.Resources.btn3_press_r
    Private Property ImgPressedMid As Bitmap = My.Resources.btn3_press_m

    Private Property ImgFocusedLeft As Bitmap = My.Resources.btn3_focus_l
    Private Property ImgFocusedRight As Bitmap = My.Resources.btn3_focus_r
    Private Property ImgFocusedMid As Bitmap = My.Resources.btn3_focus_m

    Private Property ImgDisabledLeft As Bitmap = My.Resources.btn3_disa_l
    Private Property ImgDisabledRight As Bitmap = My.Resources.btn3_disa_r
    Private Property ImgDisabledMid As Bitmap = My.Resources.btn3_disa_m

    Private Property ForeColorBase As Color = Color.Black
    Private Property ForeColorDisabled As Color = Color.Gray
    Private Property ForeColorHover As Color = Color.Black


    ''' <summary>
    ''' Lets the Layout handler load pieces only once; later model changes go through the ColorModel
    ''' setter.
    ''' </summary>
    Private ImagesNotSet As Boolean = True

    Private Sub MyButton_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Dim LeftSpacing As Integer = 0
        Dim TopSpacing As Integer = 0
        ' Piece sizes come from the base set for every state, so each state's pieces are placed as
        ' if they had the base dimensions.
        Dim iBorderLeft As Integer = ImgBaseLeft.Width
        Dim iBorderRight As Integer = ImgBaseRight.Width
        Dim iMid As Integer = ImgBaseMid.Width
        Dim iHeight As Integer = ImgBaseMid.Height

        Select Case Me.ButtonStyle
            Case ButtonStyles.StandardButton
                LeftSpacing = 0
                TopSpacing = 0
            Case ButtonStyles.DialogPanelButton
                LeftSpacing = 5
                ' Division yields a Double that is rounded to even on conversion: Height 41 with a
                ' 28-pixel piece gives 6.5, stored as 6.
                TopSpacing = (Height - iHeight) / 2
        End Select

        Dim ForeColor As Color = ForeColorBase

        ' Disabled wins over all flags; when enabled, pressed pieces win over hover pieces, and
        ' the text colour follows hover (hovered and pressed uses ForeColorHover, pressed alone
        ' uses ForeColorBase).
        If Me.Enabled Then
            If Not ((IsHovered)) Then
                If Not ((IsPressed)) Then
                    ' Each piece is cloned for this paint and the clone disposed right after
                    ' drawing, leaving the stored pieces untouched.
                    Using ImgBL As Bitmap = ImgBaseLeft.Clone

                        e.Graphics.DrawImageUnscaled(ImgBL, 0, TopSpacing, iBorderLeft, iHeight)
                    End Using
                    Using ImgBR As Bitmap = ImgBaseRight.Clone

                        ' Example with StandardButton, Width 120 and 4-pixel borders: right piece
                        ' at x 116, middle filled from x 4 with width 112.
                        e.Graphics.DrawImageUnscaled(ImgBR, Width - iBorderRight - LeftSpacing, TopSpacing, iBorderRight, iHeight)
                    End Using
                    Using ImgBM As Bitmap = ImgBaseMid.Clone
                        Using brush As New TextureBrush(ImgBM)
                            e.Graphics.FillRectangle(brush, iBorderLeft, TopSpacing, Width - (iBorderLeft + iBorderRight) - LeftSpacing, iHeight)
                        End Using
                    End Using
                    ForeColor = ForeColorBase
                Else
                    Using ImgBL As Bitmap = ImgPressedLeft.Clone
                        e.Graphics.DrawImageUnscaled(ImgBL, 0, TopSpacing, iBorderLeft, iHeight)
                    End Using
                    Using ImgBR As Bitmap = ImgPressedRight.Clone
                        e.Graphics.DrawImageUnscaled(ImgBR, Width - iBorderRight - LeftSpacing, TopSpacing, iBorderRight, iHeight)
                    End Using
                    Using ImgBM As Bitmap = ImgPressedMid.Clone
                        Using brush As New TextureBrush(ImgBM)
                            e.Graphics.FillRectangle(brush, iBorderLeft, TopSpacing, Width - (iBorderLeft + iBorderRight) - LeftSpacing, iHeight)
                        End Using
                    End Using
                    ForeColor = ForeColorBase
                End If
            Else
                If Not ((IsPressed)) Then
                    Using ImgBL As Bitmap = ImgHoverLeft.Clone
                        e.Graphics.DrawImageUnscaled(ImgBL, 0, TopSpacing, iBorderLeft, iHeight)
                    End Using
                    Using ImgBR As Bitmap = ImgHoverRight.Clone
                        e.Graphics.DrawImageUnscaled(ImgBR, Width - iBorderRight - LeftSpacing, TopSpacing, iBorderRight, iHeight)
                    End Using
                    Using ImgBM As Bitmap = ImgHoverMid.Clone
                        Using brush As New TextureBrush(ImgBM)
                            e.Graphics.FillRectangle(brush, iBorderLeft, TopSpacing, Width - (iBorderLeft + iBorderRight) - LeftSpacing, iHeight)
                        End Using
                    End Using
                    ForeColor = ForeColorHover
                Else
                    Using ImgBL As Bitmap = ImgPressedLeft.Clone
                        e.Graphics.DrawImageUnscaled(ImgBL, 0, TopSpacing, iBorderLeft, iHeight)
                    End Using
                    Using ImgBR As Bitmap = ImgPressedRight.Clone
                        e.Graphics.DrawImageUnscaled(ImgBR, Width - iBorderRight - LeftSpacing, TopSpacing, iBorderRight, iHeight)
                    End Using
                    Using ImgBM As Bitmap = ImgPressedMid.Clone
                        Using brush As New TextureBrush(ImgBM)
                            e.Graphics.FillRectangle(brush, iBorderLeft, TopSpacing, Width - (iBorderLeft + iBorderRight) - LeftSpacing, iHeight)
                        End Using
                    End Using
                    ForeColor = ForeColorHover
                End If
            End If
        Else
            Using ImgBL As Bitmap = ImgDisabledLeft.Clone
                e.Graphics.DrawImageUnscaled(ImgBL, 0, TopSpacing, iBorderLeft, iHeight)
            End Using
            Using ImgBR As Bitmap = ImgDisabledRight.Clone
                e.Graphics.DrawImageUnscaled(ImgBR, Width - iBorderRight - LeftSpacing, TopSpacing, iBorderRight, iHeight)
            End Using
            Using ImgBM As Bitmap = ImgDisabledMid.Clone
                Using brush As New TextureBrush(ImgBM)
                    e.Graphics.FillRectangle(brush, iBorderLeft, TopSpacing, Width - (iBorderLeft + iBorderRight) - LeftSpacing, iHeight)
                End Using
            End Using
            ForeColor = ForeColorDisabled
        End If


        Dim IconRectangle As Rectangle
        If iImage IsNot Nothing Then
            IconRectangle = New Rectangle(6, 6, 16, 16)
            e.Graphics.DrawImage(iImage, IconRectangle)
        Else
            IconRectangle = New Rectangle(0, 0, 0, 0)
        End If
        e.Graphics.TextRenderingHint = TextRenderingHint.SingleBitPerPixel
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality
        ' Example with Width 100: with an icon the text box starts at x 22 and is 72 wide, without
        ' one it starts at x 6 and is 88 wide; both end at x 94, leaving a 6-pixel right margin,
        ' and it is always 28 tall.
        Dim textRectangle As New Rectangle(6 + IconRectangle.Width, 0, Width - IconRectangle.Width - 12, 28)

        ' A new font is built on each paint and disposed after the text is drawn.
        Using aFont As Font = GetFont()
            TextRenderer.DrawText(e.Graphics, Me.Text, aFont, textRectangle, ForeColor, GetFlags())
        End Using
    End Sub

    ''' <summary>
    ''' NoPrefix shows an ampersand literally instead of as a mnemonic, and WordEllipsis cuts a
    ''' caption too long for the text box with an ellipsis.
    ''' </summary>
    Private Function GetFlags() As TextFormatFlags

        Dim flags As New TextFormatFlags
        flags = flags Or TextFormatFlags.HorizontalCenter Or
            TextFormatFlags.NoPrefix Or
            TextFormatFlags.VerticalCenter Or
            TextFormatFlags.WordEllipsis
        Return flags
    End Function

    Private Function GetFont() As Font
        Dim aStyle As FontStyle
        ' Bold underline is the focus cue; the GotFocus and LostFocus handlers repaint so it
        ' updates.
        If Me.ContainsFocus And Me.CanFocus And Me.TabStop Then
            aStyle = FontStyle.Underline Or FontStyle.Bold
        Else
            aStyle = FontStyle.Regular
        End If
        Return New Font("Tahoma", 9.25F, aStyle, GraphicsUnit.Point)
    End Function

    Private Sub IFormButton_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Me.IsDisposed = True Then Exit Sub

        ' Enter raises Click directly with the KeyEventArgs, without the disable and re-enable
        ' done for mouse clicks; SuppressKeyPress stops the key from also producing a KeyPress.
        If e.KeyCode = Keys.Enter Then
            If ContainsFocus = True Then
                RaiseEvent Click(sender, e)
                e.SuppressKeyPress = True
            End If
        End If

    End Sub

    Private Sub IFormButton_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Select Case Me.ButtonStyle
            Case ButtonStyles.StandardButton
                ' StandardButton is pinned to 28 pixels, while DialogPanelButton may be taller and
                ' is then centred vertically in Paint.
                If Me.Height <> 28 Then Me.Height = 28
            Case ButtonStyles.DialogPanelButton
                If Me.Height < 28 Then Me.Height = 28
        End Select
        SetImages(False)
    End Sub

    Private Sub SetImages(ForceSet As Boolean)

        If ImagesNotSet Or ForceSet Then
            ' Current pieces are disposed only when the model is a defined value; an undefined
            ' value skips the dispose and matches no case below, so the current pieces stay.
            If [Enum].IsDefined(GetType(ColorModels), iColorModel) Then IFormButton_Disposed(Me, EventArgs.Empty)
            Select Case iColorModel

                Case ColorModels.Silver
                    ImgBaseLeft = My.Resources.btn2_normal_l
                    ImgBaseRight = My.Resources.btn2_normal_r
                    ImgBaseMid = My.Resources.btn2_normal_m

                    ImgHoverLeft = My.Resources.btn2_hov_l
                    ImgHoverRight = My.Resources.btn2_hov_r
                    ImgHoverMid = My.Resources.btn2_hov_m

                    ImgPressedLeft = My.Resources.btn2_press_l
                    ImgPressedRight = My.Resources.btn2_press_r
                    ImgPressedMid = My.Resources.btn2_press_m

                    ImgFocusedLeft = My.Resources.btn2_focus_l
                    ImgFocusedRight = My.Resources.btn2_focus_r
                    ImgFocusedMid = My.Resources.btn2_focus_m

                    ImgDisabledLeft = My.Resources.btn2_disa_l
                    ImgDisabledRight = My.Resources.btn2_disa_r
                    ImgDisabledMid = My.Resources.btn2_disa_m

                    ForeColorBase = Color.Black
                    ForeColorHover = Color.Black
                    ForeColorDisabled = Color.DarkGray

                Case ColorModels.Blue
                    ImgBaseLeft = My.Resources.btn3_normal_l
                    ImgBaseRight = My.Resources.btn3_normal_r
                    ImgBaseMid = My.Resources.btn3_normal_m

                    ImgHoverLeft = My.Resources.btn3_hov_l
                    ImgHoverRight = My.Resources.btn3_hov_r
                    ImgHoverMid = My.Resources.btn3_hov_m

                    ImgPressedLeft = My.Resources.btn3_press_l
                    ImgPressedRight = My.Resources.btn3_press_r
                    ImgPressedMid = My.Resources.btn3_press_m

                    ImgFocusedLeft = My.Resources.btn3_focus_l
                    ImgFocusedRight = My.Resources.btn3_focus_r
                    ImgFocusedMid = My.Resources.btn3_focus_m

                    ImgDisabledLeft = My.Resources.btn3_disa_l
                    ImgDisabledRight = My.Resources.btn3_disa_r
                    ImgDisabledMid = My.Resources.btn3_disa_m

                    ForeColorBase = Color.White
                    ForeColorHover = Color.White
                    ForeColorDisabled = Color.Gainsboro


                Case ColorModels.SeaGrass
                    ImgBaseLeft = My.Resources.btn_normal_l
                    ImgBaseRight = My.Resources.btn_normal_r
                    ImgBaseMid = My.Resources.btn_normal_m

                    ImgHoverLeft = My.Resources.btn_hov_l
                    ImgHoverRight = My.Resources.btn_hov_r
                    ImgHoverMid = My.Resources.btn_hov_m

                    ImgPressedLeft = My.Resources.btn_press_l
                    ImgPressedRight = My.Resources.btn_press_r
                    ImgPressedMid = My.Resources.btn_press_m

                    ImgFocusedLeft = My.Resources.btn_focus_l
                    ImgFocusedRight = My.Resources.btn_focus_r
                    ImgFocusedMid = My.Resources.btn_focus_m

                    ImgDisabledLeft = My.Resources.btn_disa_l
                    ImgDisabledRight = My.Resources.btn_disa_r
                    ImgDisabledMid = My.Resources.btn_disa_m

                    ForeColorBase = Color.White
                    ForeColorHover = Color.White
                    ForeColorDisabled = Color.Gainsboro

                Case ColorModels.TilePanel
                    ImgBaseLeft = My.Resources.tile_btn_left
                    ImgBaseRight = My.Resources.tile_btn_right
                    ImgBaseMid = My.Resources.tile_btn_mid

                    ImgHoverLeft = My.Resources.tile_btn_left_hov
                    ImgHoverRight = My.Resources.tile_btn_right_hov
                    ImgHoverMid = My.Resources.tile_btn_mid_hov

                    ' This model reuses hover pieces for pressed and normal pieces for disabled,
                    ' so a disabled button differs only in text colour.
                    ImgPressedLeft = My.Resources.tile_btn_left_hov
                    ImgPressedRight = My.Resources.tile_btn_right_hov
                    ImgPressedMid = My.Resources.tile_btn_mid_hov


                    ImgFocusedLeft = My.Resources.tile_btn_left
                    ImgFocusedRight = My.Resources.tile_btn_right
                    ImgFocusedMid = My.Resources.tile_btn_mid

                    ImgDisabledLeft = My.Resources.tile_btn_left
                    ImgDisabledRight = My.Resources.tile_btn_right
                    ImgDisabledMid = My.Resources.tile_btn_mid


                    ForeColorBase = Color.Black
                    ForeColorHover = Color.RoyalBlue
                    ForeColorDisabled = Color.Gainsboro
                Case ColorModels.SilverInBar
                    ' Also reuses normal pieces for disabled, so only the text colour marks the
                    ' disabled state.
                    ImgBaseLeft = My.Resources.SW_left_border_normal_SG
                    ImgBaseRight = My.Resources.SW_right_border_normal_SG
                    ImgBaseMid = My.Resources.SW_mid_normal_SG

                    ImgHoverLeft = My.Resources.SW_left_border_hover_SG
                    ImgHoverRight = My.Resources.SW_right_border_hover_SG
                    ImgHoverMid = My.Resources.SW_mid_hover_SG

                    ImgPressedLeft = My.Resources.SW_left_border_pressed_SG
                    ImgPressedRight = My.Resources.SW_right_border_pressed_SG
                    ImgPressedMid = My.Resources.SW_mid_pressed_SG

                    ImgFocusedLeft = My.Resources.SW_left_border_normal_SG
                    ImgFocusedRight = My.Resources.SW_right_border_normal_SG
                    ImgFocusedMid = My.Resources.SW_mid_normal_SG

                    ImgDisabledLeft = My.Resources.SW_left_border_normal_SG
                    ImgDisabledRight = My.Resources.SW_right_border_normal_SG
                    ImgDisabledMid = My.Resources.SW_mid_normal_SG

                    ForeColorBase = Color.Black
                    ForeColorHover = Color.RoyalBlue
                    ForeColorDisabled = Color.FromArgb(180, 180, 180)

            End Select
            ' Cleared even for an undefined model, so Layout will not retry the load.
            ImagesNotSet = False
        End If
    End Sub

    ''' <summary>
    ''' Repaint so GetFont picks the regular style once focus leaves.
    ''' </summary>
    Private Sub IFormButtonBlue_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        Invalidate(False)
    End Sub

    Private Sub IFormButtonBlue_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Invalidate(False)
    End Sub

#End Region


    ''' <summary>
    ''' Frees the pieces currently held; SetImages also calls this before swapping sets, so each
    ''' replaced set is disposed once.
    ''' </summary>
    Private Sub IFormButton_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ImgBaseLeft.Dispose()
        ImgBaseRight.Dispose()
        ImgBaseMid.Dispose()
        ImgHoverLeft.Dispose()
        ImgHoverRight.Dispose()
        ImgHoverMid.Dispose()
        ImgPressedLeft.Dispose()
        ImgPressedRight.Dispose()
        ImgPressedMid.Dispose()
        ImgFocusedLeft.Dispose()
        ImgFocusedRight.Dispose()
        ImgFocusedMid.Dispose()
        ImgDisabledLeft.Dispose()
        ImgDisabledRight.Dispose()
        ImgDisabledMid.Dispose()
    End Sub

    Public Sub New()

        Me.SuspendLayout()
        ''Disables default styles of control, all painting handled by other methods
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer _
                    Or ControlStyles.SupportsTransparentBackColor, True)
        ' A transparent back colour is accepted only because SupportsTransparentBackColor was set
        ' by the SetStyle call just above.
        Me.BackColor = Color.Transparent

        Me.TabStop = True
        ' Calls only the on-demand enabling handler; height and piece loading wait for a real
        ' Layout, since ResumeLayout(False) does not run the pending layout.
        Me.Me_Layout(Me, New LayoutEventArgs(Me, "Size"))
        Me.ResumeLayout(False)


    End Sub

End Class
