Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

''' <summary>
''' Button with a main click area, an optional add (+) section and an optional value indicator.
''' </summary>
Public Class IFormButtonSpecial
    Inherits Control
    Implements ITranslatable, ILicenceDependent
#Region " Translatable "

    Private iAutoSize As Boolean = False

    ''' <summary>
    ''' Object translatable by translator (default property)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AutoTranslate As Boolean = True
    ''' <summary>
    ''' Translation of object was processed
    ''' </summary>
    ''' <remarks></remarks>
    Private Property Translated As Boolean = False
    Private Property DynamicValue As Boolean = False
    ''' <summary>
    ''' Primary value of object
    ''' </summary>
    ''' <remarks></remarks>
    Private Property OriginValue As String = "" 'Original value

    ''' <summary>
    ''' Translate the texts.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Translate() Implements ITranslatable.Translate
        Dim bChanged As Boolean = True

        ' Set before any Text assignment below, so the TextChanged handler no longer records
        ' OriginValue or marks the text as dynamic while the translation is applied.
        Translated = True 'Translate only one time avoid infinite loop

        If Not Me.DesignMode And AutoTranslate Then 'If not in designer 
            Select Case DynamicValue
                Case False 'Static value
                    'If translation language is equal original culture
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        ' Restores the first captured text, so switching back to the base
                        ' language undoes an earlier translation.
                        Me.Text = OriginValue
                    Else  'Translate 
                        Select Case Translator.EnableTranslationMode
                            Case Translator.TranslatorMode._Translate 'LOAD TRANSLATION
                                Me.Text = Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                            Case Translator.TranslatorMode._ShowUntranslated 'LOAD TRANSLATION AND TRANSLATION IS NOT CHANGE
                                Me.Text = Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                            Case Translator.TranslatorMode._ShowTranslated
                                Me.Text = Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                            ' Only this mode writes the current text out. Every other mode
                            ' replaces Text with the loaded translation.
                            Case Translator.TranslatorMode._WriteUntranslated 'SAVE TRANSLATION
                                Translator.SaveObject(Me.IxlezaLocation, "text", Me.Text)
                            Case Translator.TranslatorMode._TranslateOnDemand
                                Me.Text = Translator.LoadObject(Me.IxlezaLocation, "text", Me.Text)
                        End Select
                    End If
                Case True 'Dynamicaly generated object
                    ' Dynamic text is not looked up. In Language mode it is replaced by a
                    ' marker, and in other modes it is left as it is.
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                        Me.Text = "[D]"
                    End If
                    Return
            End Select
        End If

        Me.Invalidate()
    End Sub

    Private Sub Me_TextChanged() Handles Me.TextChanged
        If Not Me.DesignMode And AutoTranslate And Not Translated Then

            ' The first non-empty Text is taken as the source text. Any later different Text
            ' set before Translate marks the control as dynamic.
            If OriginValue.Length = 0 And Text.Length > 0 Then
                OriginValue = Text
            ElseIf OriginValue.Length > 0 Then
                If OriginValue <> Text Then
                    ' Once set, this is never reset. Translate then leaves the text
                    ' untranslated.
                    DynamicValue = True
                End If
            End If
        End If      'Translation process

        RecalculateButtonRectInfo()
        ResizeButton()

        Me.Invalidate()
    End Sub

    Private Sub ILabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate And Not DynamicValue Then
                ' ModifierKeys must equal Control exactly, so Ctrl+Shift or Ctrl+Alt with a
                ' left click does not open the translator.
                If e.Button = Windows.Forms.MouseButtons.Left And ModifierKeys = Windows.Forms.Keys.Control Then
                    ' The dialog receives the source text, not the current displayed text, so
                    ' it works on the untranslated value.
                    Dim ATranslator = New frmTranslator(Me, "text", OriginValue)
                    If ATranslator.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Reloads the translation for the active language after the dialog
                        ' confirms. A cancelled dialog leaves Text unchanged.
                        Me.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "text", OriginValue, Translator.ActiveLanguage, True)
                    End If
                    ATranslator.Dispose()
                    Return
                End If
            Else
                If e.Button = Windows.Forms.MouseButtons.Left And ModifierKeys = Windows.Forms.Keys.Control Then
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub

    Private Sub Me_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            ' A disabled control receives no mouse input, so translator mode keeps the button
            ' enabled to allow Ctrl+click translation.
            Me.Enabled = True
            Return
        End If
    End Sub

#End Region

#Region " Licencing "
    ''' <summary>
    ''' The default -1 places no level requirement on the control.
    ''' </summary>
    Public Property LicenceLevel As Licencing.LicenceLevels = -1

    Public Property LicencesAllowed As New List(Of LicenceLevels)
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' This only ever hides the control; it never makes it visible again.
        If Not Me.Created Then Return 'Do not allow licence control if form not is created.
        If Me.LicencesAllowed.Count > 0 Then
            ' A non-empty list takes precedence over LicenceLevel. A -1 entry in the list
            ' allows every licence level.
            If Not Me.LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not Me.LicencesAllowed.Contains(-1) Then
                Visible = False
            End If
        Else
            ' -1 means no required level. Otherwise the session level must be at least this
            ' value for the control to stay visible.
            If Not Me.LicenceLevel = -1 And Me.LicenceLevel > Session.Info.Licence.LicenceLevel Then
                Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Show data only when form is created, because is possible render no licenced data. Then extendet property visible is not allowed to show content.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean) 'Is not possible set visible
            ' This property shadows Control.Visible. The licence check applies to calls made
            ' through this class or through ILicenceDependent.
            If Me.DesignMode Then
                MyBase.Visible = value 'Default renderer
                Return
            End If

            ' A requested True is honoured only when the licence allows it, while False is
            ' always applied. The same rules apply as in ValidateLicenceLevel.
            If Me.LicencesAllowed.Count > 0 Then
                If Me.LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or Me.LicencesAllowed.Contains(-1) Then
                    MyBase.Visible = value 'Default renderer
                Else
                    MyBase.Visible = False
                End If
            Else
                If Me.LicenceLevel = -1 Or Me.LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value 'Default renderer
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property
#End Region

#Region "Properties"
    ''' <summary>
    ''' Occurs on click of main button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event Click(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Occurs on click of + button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event ClickAdd(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Gets or set wheather + button should be displayed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ViewAddButton() As Boolean
        Get
            Return iViewAddButton
        End Get
        Set(ByVal value As Boolean)
            iViewAddButton = value
            RecalculateButtonRectInfo()
            ResizeButton()
            Me.Invalidate()
        End Set
    End Property
    Private iViewAddButton As Boolean = True

    ''' <summary>
    ''' Gets or sets whether Connected indicator should be displayed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ViewIndicator() As Boolean
        Get
            Return iViewIndicator
        End Get
        Set(ByVal value As Boolean)
            iViewIndicator = value
            RecalculateButtonRectInfo()
            ResizeButton()
            Me.Invalidate()
        End Set
    End Property
    Private iViewIndicator As Boolean = True

    ''' <summary>
    ''' Gets or sets the value that is displayed as indicator
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IndicatorValue() As String
        Get
            Return iIndicatorValue
        End Get
        Set(ByVal value As String)
            ' Must not be set to Nothing, because its Length is read during layout and
            ' painting.
            iIndicatorValue = value
            RecalculateButtonRectInfo()
            ResizeButton()
            Me.Invalidate()
        End Set
    End Property
    Private iIndicatorValue As String = ""

    ''' <summary>
    ''' Not serialized by the designer, so a colour chosen there is not kept. It stays Gray
    ''' unless it is set in code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property IndicatorValueColor As Color
        Get
            Return iIndicatorValueColor
        End Get
        Set(ByVal value As Color)
            iIndicatorValueColor = value
            Me.Invalidate()
        End Set
    End Property
    Private iIndicatorValueColor As Color = Color.Gray

    ''' <summary>
    ''' Gets or sets the image to be shown in the button.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Image() As Bitmap
        Get
            Return iImage
        End Get
        Set(ByVal value As Bitmap)
            iImage = value
            RecalculateButtonRectInfo()
            ResizeButton()
            Me.Invalidate()
        End Set
    End Property
    Private iImage As Bitmap = Nothing

    ''' <summary>
    ''' Gets or sets the padding between the right edge of the control and the add button.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PaddingRight() As Integer
        Get
            Return iPaddingRight
        End Get
        Set(ByVal value As Integer)
            ' Shrinks the layout width. OptimalWidth adds it back, so an autosized button
            ' keeps this margin on the right.
            iPaddingRight = value
            RecalculateButtonRectInfo()
            ResizeButton()
            Me.Invalidate()
        End Set
    End Property
    Private iPaddingRight As Integer = 0

    ''' <summary>
    ''' Gets whether button should be automatically resized to optimizeWidth. This is helpful when there is more buttons on one line.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AutoSized As Boolean
        Get
            Return iAutoSize
        End Get
        Set(ByVal value As Boolean)
            iAutoSize = value
            RecalculateButtonRectInfo()
            ResizeButton()
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Resize button to optimal width
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeButton()
        If AutoSized Then
            ' Reads the stored layout without recalculating it, so callers recalculate first.
            ' The resulting width is still limited by MinimumSize and MaximumSize.
            Me.Width = iButtonRectangleInfo.OptimalWidth
        End If
    End Sub

#End Region

    Public Sub New()
        ' Full user painting with double buffering draws each frame off-screen, avoiding
        ' flicker on hover and press repaints.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' The height is fixed at 28 by equal minimum and maximum heights. The width may range
        ' from 30 to 10000.
        Me.MinimumSize = New Size(30, 28)
        Me.MaximumSize = New Size(10000, 28)

    End Sub

    ''' <summary>
    ''' Draw button according to mouse state
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Draw left border
        If ButtonRectInfo.IsMainButtonPressed Then
            ' Each access to a My.Resources bitmap returns a new Bitmap, so disposing it after
            ' drawing does not affect later paints.
            Using btnBitmap As Bitmap = My.Resources.btn2_press_l
                e.Graphics.DrawImageUnscaled(btnBitmap, ButtonRectInfo.LeftBorderRectangle)
            End Using
        ElseIf ButtonRectInfo.IsMainButtonHovered Then
            Using btnBitmap As Bitmap = My.Resources.btn2_hov_l
                e.Graphics.DrawImageUnscaled(btnBitmap, ButtonRectInfo.LeftBorderRectangle)
            End Using
        Else
            Using btnBitmap As Bitmap = My.Resources.btn2_normal_l
                e.Graphics.DrawImageUnscaled(btnBitmap, ButtonRectInfo.LeftBorderRectangle)
            End Using
        End If

        'Draw main buton
        If ButtonRectInfo.IsMainButtonPressed Then
            Using btnBitmap As Bitmap = My.Resources.btn2_press_m
                Using tBrush As New TextureBrush(btnBitmap)
                    e.Graphics.FillRectangle(tBrush, ButtonRectInfo.MainButtonRectangle)
                End Using
            End Using
        ElseIf ButtonRectInfo.IsMainButtonHovered Then
            Using btnBitmap As Bitmap = My.Resources.btn2_hov_m
                Using tBrush As New TextureBrush(btnBitmap)
                    e.Graphics.FillRectangle(tBrush, ButtonRectInfo.MainButtonRectangle)
                End Using
            End Using
        Else
            Using btnBitmap As Bitmap = My.Resources.btn2_normal_m
                Using tBrush As New TextureBrush(btnBitmap)
                    e.Graphics.FillRectangle(tBrush, ButtonRectInfo.MainButtonRectangle)
                End Using
            End Using
        End If

        'Draw right border
        If ButtonRectInfo.IsAddButtonPressed Or ButtonRectInfo.IsMainButtonPressed Then
            ' The right border and add section follow the state of either part, so the whole
            ' right side reacts together with the main area.
            Using btnBitmap As Bitmap = My.Resources.btn2_press_r
                e.Graphics.DrawImageUnscaled(btnBitmap, ButtonRectInfo.RightBorderRectangle)
            End Using
        ElseIf ButtonRectInfo.IsAddButtonHovered Or ButtonRectInfo.IsMainButtonHovered Then
            Using btnBitmap As Bitmap = My.Resources.btn2_hov_r
                e.Graphics.DrawImageUnscaled(btnBitmap, ButtonRectInfo.RightBorderRectangle)
            End Using
        Else
            Using btnBitmap As Bitmap = My.Resources.btn2_normal_r
                e.Graphics.DrawImageUnscaled(btnBitmap, ButtonRectInfo.RightBorderRectangle)
            End Using
        End If
        If ViewAddButton Then
            'Draw border
            Using btnBorderPen As New Pen(Color.FromArgb(205, 205, 205))
                ' Separator line one pixel left of the add section, inset one pixel at top and
                ' bottom.
                e.Graphics.DrawLine(btnBorderPen, ButtonRectInfo.AddButtonRectangle.Left - 1, ButtonRectInfo.AddButtonRectangle.Top + 1, ButtonRectInfo.AddButtonRectangle.Left - 1, ButtonRectInfo.AddButtonRectangle.Top + ButtonRectInfo.AddButtonRectangle.Height - 2)
            End Using
            'Draw background of add button 
            If ButtonRectInfo.IsAddButtonPressed Or ButtonRectInfo.IsMainButtonPressed Then
                Using btnBitmap As Bitmap = My.Resources.btn2_press_m
                    Using tBrush As New TextureBrush(btnBitmap)
                        e.Graphics.FillRectangle(tBrush, ButtonRectInfo.AddButtonRectangle)
                    End Using
                End Using
            ElseIf ButtonRectInfo.IsAddButtonHovered Or ButtonRectInfo.IsMainButtonHovered Then
                Using btnBitmap As Bitmap = My.Resources.btn2_hov_m
                    Using tBrush As New TextureBrush(btnBitmap)
                        e.Graphics.FillRectangle(tBrush, ButtonRectInfo.AddButtonRectangle)
                    End Using
                End Using
            Else
                Using btnBitmap As Bitmap = My.Resources.btn2_normal_m
                    Using tBrush As New TextureBrush(btnBitmap)
                        e.Graphics.FillRectangle(tBrush, ButtonRectInfo.AddButtonRectangle)
                    End Using
                End Using
            End If
            'Draw + sign
            Using btnImage As Bitmap = My.Resources.plus_16_b
                e.Graphics.DrawImageUnscaled(btnImage, ButtonRectInfo.AddButtonRectangle.Left + 3, ButtonRectInfo.AddButtonRectangle.Top + 6)
            End Using
        End If

        'Paint button
        If iImage IsNot Nothing Then
            ' The image is centred without scaling and is never disposed here; the caller that
            ' set Image keeps ownership of it.
            e.Graphics.DrawImage(iImage, CalculateImageRect(ButtonRectInfo.MainButtonImageRectangle, iImage, 0))
        End If
        'Draw indicator
        If IndicatorValue.Length > 0 Then
            Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
            Using valueFont As Font = IndicatorFont
                TextRenderer.DrawText(e.Graphics, IndicatorValue, valueFont, ButtonRectInfo.MainButtonIndicatorRectangle, IndicatorValueColor, textFlags)
            End Using
            'Draw border
            Using btnBorderPen As New Pen(Color.FromArgb(205, 205, 205))
                e.Graphics.DrawLine(btnBorderPen, ButtonRectInfo.MainButtonIndicatorRectangle.Left - 1, ButtonRectInfo.MainButtonIndicatorRectangle.Top + 1, ButtonRectInfo.MainButtonIndicatorRectangle.Left - 1, ButtonRectInfo.MainButtonIndicatorRectangle.Top + ButtonRectInfo.MainButtonIndicatorRectangle.Height - 2)
            End Using
        End If

        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixel
        Dim textFlags_ As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
        Using textFont_ As Font = TextFont
            TextRenderer.DrawText(e.Graphics, Text, textFont_, ButtonRectInfo.MainButtonTextRectangle, Color.Black, textFlags_)
        End Using
    End Sub
    ''' <summary>
    ''' Calculate size and location of image inside the rectangle
    ''' </summary>
    ''' <param name="rect"> Specify the bounds </param>
    ''' <param name="Img"> Specify the image to be fit into bounds </param>
    ''' <param name="Offset"> Specify the ofset of image </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalculateImageRect(ByVal rect As Rectangle, ByVal Img As Image, ByVal Offset As Integer) As Rectangle
        ' No scaling is applied, so an image larger than the rectangle extends beyond it. CInt
        ' rounds halves to even: a 16x16 image in the 20x27 image rectangle lands at x 6, y
        ' CInt(5.5) = 6.
        Return New Rectangle(CInt(rect.Left + (rect.Width - Img.Width) / 2 + Offset), CInt(rect.Top + (rect.Height - Img.Height) / 2 + Offset), Img.Width, Img.Height)
    End Function

#Region " DrawButton "
    ''' <summary>
    ''' Stores information about button, recalulate info when change of button size, location or other visual info of button occurs
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property ButtonRectInfo() As ButtonRectangleInfo
        Get
            ' Every read rebuilds all rectangles and measures the text again, so each access
            ' reflects the current size, text, image and indicator.
            RecalculateButtonRectInfo()
            Return iButtonRectangleInfo
        End Get
    End Property
    Private iButtonRectangleInfo As New ButtonRectangleInfo

    ''' <summary>
    ''' Stores information about button, recalulate info when change of button size, location or other visual info of button occurs
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RecalculateButtonRectInfo()
        Dim rowHeight As Integer = 28
        Dim rect As New Rectangle(0, 0, Me.Width - PaddingRight, Me.Height)
        ' The existing instance is updated in place rather than replaced, so the pressed and
        ' hovered flags set by the mouse handlers survive every recalculation.
        With iButtonRectangleInfo
            .LeftBorderRectangle = New Rectangle(rect.Left, 0, 4, 27)

            'Obtain the rectangle of add button but in the case does not have to be visible
            If ViewAddButton Then
                ' Placed 24 px from the right so the 4 px right border stays clear of it.
                .AddButtonRectangle = New Rectangle(rect.Width - 24, 0, 20, 27)
            Else
                .AddButtonRectangle = New Rectangle(0, 0, 0, 0)
            End If
            'Obtain the rectangle of main button
            .MainButtonRectangle = New Rectangle(rect.X + 4, 0, rect.Width - 8 - .AddButtonRectangle.Width, 27)
            'Obtain the ractangles of main button image and main button caption
            If Image IsNot Nothing Then
                .MainButtonImageRectangle = New Rectangle(rect.X + 4, 0, 20, 27)
            Else
                .MainButtonImageRectangle = New Rectangle(0, 0, 0, 0)
            End If
            If IndicatorValue.Length > 0 Then
                ' The indicator sits just left of the add section. For width 100 with the add
                ' section shown, it covers x 54 to 77, inside the right end of the main area.
                .MainButtonIndicatorRectangle = New Rectangle(rect.X + rect.Width - .AddButtonRectangle.Width - 26, 0, 24, 27)
            Else
                .MainButtonIndicatorRectangle = New Rectangle(0, 0, 0, 0)
            End If
            ' Without an image, the image rectangle is empty, so the caption starts at x 0
            ' rather than after the left border. With an image, it starts at x 24. Its width
            ' is whatever the main area leaves after the image and indicator.
            .MainButtonTextRectangle = New Rectangle(rect.X + .MainButtonImageRectangle.X + .MainButtonImageRectangle.Width, 0, .MainButtonRectangle.Width - .MainButtonImageRectangle.Width - .MainButtonIndicatorRectangle.Width, 28)
            .RightBorderRectangle = New Rectangle(rect.Width - 4, 0, 4, 27)

            'MeasureText smaler then it is rendered by GDI
            Dim txtWidth As Integer
            Using measureFont As Font = TextFont
                txtWidth = TextRenderer.MeasureText(Text, measureFont).Width + 4
            End Using
            ' Example: caption measured at 50 gives txtWidth 54. With image, indicator and add
            ' section shown and no right padding: 4 + 20 + 54 + 24 + 20 + 4 = 126.
            .OptimalWidth = .LeftBorderRectangle.Width + .MainButtonImageRectangle.Width + txtWidth + .MainButtonIndicatorRectangle.Width + .AddButtonRectangle.Width + .RightBorderRectangle.Width + PaddingRight
            .Rectangle = rect
        End With
    End Sub

    ''' <summary>
    ''' Stores Information about button. Which state is currently active, etc.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class ButtonRectangleInfo
        Public Property MainButtonRectangle As Rectangle
        Public Property MainButtonTextRectangle As Rectangle
        Public Property MainButtonIndicatorRectangle As Rectangle
        Public Property MainButtonImageRectangle As Rectangle
        Public Property AddButtonRectangle As Rectangle
        Public Property LeftBorderRectangle As Rectangle
        Public Property RightBorderRectangle As Rectangle
        Public Property Rectangle As Rectangle


        Friend Property IsMainButtonPressed() As Boolean = False
        Friend Property IsMainButtonHovered() As Boolean = False
        Friend Property IsAddButtonPressed() As Boolean = False
        Friend Property IsAddButtonHovered() As Boolean = False
        Friend Property OptimalWidth() As Integer = 0
    End Class

    ''' <summary>
    ''' Only the part under the cursor is marked pressed. A press outside both parts clears both
    ''' flags.
    ''' </summary>
    Private Sub CaptionButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If ButtonRectInfo.MainButtonRectangle.Contains(e.Location) Then
            ButtonRectInfo.IsMainButtonPressed = True
        Else
            ButtonRectInfo.IsMainButtonPressed = False
        End If
        If ButtonRectInfo.AddButtonRectangle.Contains(e.Location) Then
            ButtonRectInfo.IsAddButtonPressed = True
        Else
            ButtonRectInfo.IsAddButtonPressed = False
        End If
        Me.Invalidate()
    End Sub

    Private Sub CaptionButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ButtonRectInfo.IsMainButtonPressed = False
        ButtonRectInfo.IsAddButtonPressed = False
        Me.Invalidate()
    End Sub

    Private Sub Me_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' PointToClient needs the window handle, so the position is not looked up once the
        ' control is disposed.
        If Me.IsDisposed Then Return
        ' Click carries no location, so the cursor position at the time the event is handled
        ' decides which part was clicked. The two parts do not overlap, so one event is raised.
        If ButtonRectInfo.MainButtonRectangle.Contains(PointToClient(MousePosition)) Then
            RaiseEvent Click(sender, e)
        End If
        If ButtonRectInfo.AddButtonRectangle.Contains(PointToClient(MousePosition)) Then
            RaiseEvent ClickAdd(sender, e)
        End If

    End Sub

    Private Sub CaptionButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If ButtonRectInfo.MainButtonRectangle.Contains(PointToClient(MousePosition)) Then
            ButtonRectInfo.IsMainButtonHovered = True
        Else
            ButtonRectInfo.IsMainButtonHovered = False
        End If
        If ButtonRectInfo.AddButtonRectangle.Contains(PointToClient(MousePosition)) Then
            ButtonRectInfo.IsAddButtonHovered = True
        Else
            ButtonRectInfo.IsAddButtonHovered = False
        End If
        Me.Invalidate()
    End Sub

    Private Sub CaptionButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ButtonRectInfo.IsMainButtonHovered = False
        ButtonRectInfo.IsAddButtonHovered = False
        ' Leaving the control also clears the pressed state, so a button released outside does
        ' not keep its pressed look.
        ButtonRectInfo.IsMainButtonPressed = False
        ButtonRectInfo.IsAddButtonPressed = False
        Me.Invalidate()
    End Sub

    Private Sub IFormPathNavigator_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If ButtonRectInfo.MainButtonRectangle.Contains(PointToClient(MousePosition)) Then
            ButtonRectInfo.IsMainButtonHovered = True
        Else
            ButtonRectInfo.IsMainButtonHovered = False
        End If
        If ButtonRectInfo.AddButtonRectangle.Contains(PointToClient(MousePosition)) Then
            ButtonRectInfo.IsAddButtonHovered = True
        Else
            ButtonRectInfo.IsAddButtonHovered = False
        End If
        Me.Invalidate()
    End Sub


#End Region

#Region "Font"
    ''' <summary>
    ''' Get font to write text in.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property TextFont As Font
        Get
            Dim fStyle As FontStyle = FontStyle.Regular
            ' A new Font is created on every read. Callers that use Using dispose their own
            ' copy.
            Return New Font("Tahoma", 9, fStyle, GraphicsUnit.Point)
        End Get
    End Property
    ''' <summary>
    ''' Gets font to draw the value to be shown in indicator. This font is bigger than standard font and value keep displayed after button text.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property IndicatorFont() As Font
        Get
            Dim fStyle As FontStyle = FontStyle.Regular
            Return New Font("Tahoma", 8, fStyle, GraphicsUnit.Point)
        End Get
    End Property

#End Region

End Class
