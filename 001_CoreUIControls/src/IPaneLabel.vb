' Draws a dark fixed-height header with a value inside a circle badge, a title and a smaller
' description, and lets the title take part in translation through Translator. The first non-empty
' title set is kept as the source text, and any later different title marks the control as
' dynamic. Translate swaps the title for the stored translation, or saves it, depending on the
' active translator mode. In on-demand mode, a Ctrl+left click opens a translation dialog for
' non-dynamic titles.
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Public Class IPaneLabel
    Inherits Control
    Implements ITranslatable
    Public Property AutoTranslate As Boolean = True
    Private Property Translated As Boolean = False
    Private Property DynamicValue As Boolean = False
    Private Property OriginValue As String = ""

    Public Sub Translate() Implements ITranslatable.Translate
        ' Set before HeaderText is changed below, so the HeaderTextChanged handler exits and does
        ' not take the translated text as a new dynamic value.
        Translated = True
        If Not Me.DesignMode And AutoTranslate Then
            Select Case DynamicValue
                Case False
                    ' When the active language is the basic one, the captured source title is
                    ' restored and no lookup is made.
                    If Translator.BasicLanguage = Translator.ActiveLanguage Then
                        Me.HeaderText = OriginValue
                        Exit Sub
                    End If
                    Select Case Translator.EnableTranslationMode
                        Case Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._TranslateOnDemand
                            Me.HeaderText = Translator.LoadObject(Me.IxlezaLocation, "headertext", Me.HeaderText)
                        Case Translator.TranslatorMode._WriteUntranslated
                            Translator.SaveObject(Me.IxlezaLocation, "headertext", Me.HeaderText)
                    End Select
                Case True
                    ' In this mode a dynamic title is replaced by the "[D]" marker, while in the
                    ' other modes it is left as it is.
                    If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
                        Me.HeaderText = "[D]"
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Raised by the Text setter and by the HeaderText setter.
    ''' </summary>
    Private Sub Me_TextChanged() Handles Me.HeaderTextChanged
        If Me.DesignMode Or Not AutoTranslate Then Exit Sub

        'Static Control - Don't translate this again
        If Translated Then Exit Sub


        ' For example, setting "Orders" stores it as OriginValue, and a later "Orders 5" sets
        ' DynamicValue; setting "Orders" again does not clear the flag. Changes to Text also reach
        ' here, but only HeaderText is compared.
        If OriginValue.Length = 0 And HeaderText.Length > 0 Then
            OriginValue = HeaderText
        Else
            If OriginValue.Length > 0 Then
                If Not OriginValue = HeaderText Then DynamicValue = True
            End If
        End If
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' This only acts in on-demand mode, and only when exactly Ctrl is held with the left
        ' button, so Ctrl+Shift does not open the dialog.
        If Translator.EnableTranslationMode <> Translator.TranslatorMode._TranslateOnDemand Then Exit Sub


        If AutoTranslate And Not DynamicValue Then
            If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                Dim fTranslation As New frmTranslator(Me, "headertext", OriginValue)
                If fTranslation.ShowDialog() = DialogResult.OK Then
                    ' After the dialog returns OK, the title is reloaded for the active language
                    ' from the source text, not from the text currently shown.
                    Me.HeaderText = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "headertext", OriginValue, Translator.ActiveLanguage, True)
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                fTranslation.Dispose()
            End If
        Else
            If AutoTranslate Then
                If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    MsgBox("Dynamic control. Can't be translated outside a code.")
                End If
            End If
        End If
    End Sub


#Region "Properties"
    ''' <summary>
    '''  Sets the Text for the label
    ''' </summary>
    ''' <value> Title string of the panel header </value>
    Public Property HeaderText As String
        Get
            Return iHeaderText
        End Get
        Set(value As String)
            iHeaderText = value
            Invalidate()
            ' The change event is raised only after the field holds the new value, because the
            ' handler reads HeaderText back.
            RaiseEvent HeaderTextChanged()
        End Set
    End Property
    ''' <summary>
    ''' Unlike HeaderText, setting the description raises no event, so the description never takes
    ''' part in translation.
    ''' </summary>
    Public Property HeaderDescription As String
        Get
            Return iHeaderDescription
        End Get
        Set(value As String)
            iHeaderDescription = value
            Invalidate()
        End Set
    End Property

    Private iHeaderText As String = ""
    Private iHeaderDescription As String = ""
    Private iHeaderValue As String = ""

    Public Sub New()
        ' Set common settings
        Me.DoubleBuffered = True

    End Sub

    ''' <summary>
    ''' This is the short text drawn centered inside the circle badge. Its font size is chosen at
    ''' paint time from the text's width.
    ''' </summary>
    Property HeaderValue As String
        ' Get and Set the text writen in the label
        Get
            Return iHeaderValue
        End Get
        Set(value As String)
            iHeaderValue = value
            Invalidate()
        End Set

    End Property


#End Region

#Region " Overrides "

    ''' <summary>
    ''' BackColor is hidden from the property grid because the Layout handler overwrites it on every
    ''' layout.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property


    Public Event HeaderTextChanged()


    <ComponentModel.Browsable(False), ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            RaiseEvent HeaderTextChanged()
        End Set
    End Property

    <ComponentModel.Browsable(False), ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
    Public Overrides Property BackgroundImage As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

#End Region

    Private Sub IPaneLabel_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        BackColor = Color.FromArgb(40, 55, 65)
        ' A change to Height triggers another layout, and this guard lets that second pass end
        ' without changing it again.
        If Not Me.Height = 63 Then
            Me.Height = 63
        End If


    End Sub

    Private Sub IPaneLabel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Using img = My.Resources.DockPaneCircle
            e.Graphics.DrawImageUnscaled(img, 10, 10)
        End Using
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixel
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        ' The value area sits just inside the badge drawn at (10,10). The title area starts at y
        ' 10 and is 22 high, so the description starts at y 32 and ends at y 50, inside the fixed
        ' height of 63.
        Dim headerTextRect As New Rectangle(12, 10, 43, 43)
        Using valueFont = GetFont(HeaderValue, 38, 10, 18)
            TextRenderer.DrawText(e.Graphics, HeaderValue, valueFont, headerTextRect, Color.White, GetFlags())
        End Using


        Dim textRect = New Rectangle(60, 10, Width - 50, 22)
        Dim flags As TextFormatFlags = TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter
        Using font2 = GetFont(13)
            TextRenderer.DrawText(e.Graphics, HeaderText, font2, textRect, Color.White, flags)
        End Using
        Dim descrRect = New Rectangle(62, textRect.Top + textRect.Height, Width - 50, 18)
        flags = TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter
        Using font3 = GetFont(9)
            TextRenderer.DrawText(e.Graphics, HeaderDescription, font3, descrRect, Color.White, flags)
        End Using
    End Sub

    Private Function GetFlags() As TextFormatFlags
        Return TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter
    End Function
    ''' <summary>
    ''' Text that already measures at least the given width at StartSize is returned at StartSize,
    ''' with no shrinking. Otherwise the size grows one point at a time, and the loop stops at the
    ''' first size whose text is wider than the width, or once the size passes MaxSize. Each
    ''' replaced font is disposed, and the caller owns the font that is returned.
    ''' </summary>
    Private Function GetFont(Text As String, width As Integer, StartSize As Integer, MaxSize As Integer) As Font
        Dim style As FontStyle = FontStyle.Regular
        Dim size As Integer = StartSize
        Dim stringFont As New Font("Calibri", size, style, GraphicsUnit.Point)
        If TextRenderer.MeasureText(Text, stringFont).Width < width Then
            While TextRenderer.MeasureText(Text, stringFont).Width <= width And size <= MaxSize
                size += 1
                stringFont.Dispose()
                stringFont = New Font("Calibri", size, style, GraphicsUnit.Point)

            End While
        End If
        Return stringFont
    End Function
    ''' <summary>
    ''' A new font is returned on each call, so the caller must dispose it, as the Using blocks in
    ''' Paint do.
    ''' </summary>
    Private Function GetFont(Size As Integer) As Font
        Dim style As FontStyle = FontStyle.Regular
        Dim size1 As Integer = Size
        Return New Font("Calibri", size1, style, GraphicsUnit.Point)
    End Function

End Class
