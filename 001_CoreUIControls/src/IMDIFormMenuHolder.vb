' Paints a transparent header strip, 72 px tall, made of image pieces, and writes a translatable
' caption across its top part. The Caption setter remembers the first non-empty text it gets as
' the origin value. Translate and the Ctrl+left-click editor both pass that origin value to
' Translator as the fallback under the key "MainMenuCaption". Translated results therefore never
' replace the origin value. The top padding keeps docked children below the painted strip, and the
' background color, padding and background image are shadowed read-only, so only the constructor's
' values apply.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Ixleza.ERP.Culture.Translation

Public Class IMDIFormMenuHolder
    Inherits System.Windows.Forms.Panel
    Implements ITranslatable

    Public Property AutoTranslate As Boolean = True

    ''' <summary>
    ''' Set once, by the first Caption assignment with non-empty text, and only ever read after
    ''' that.
    ''' </summary>
    Private OriginValue As String = ""

    Public Sub Translate() Implements ITranslatable.Translate
        If (Not Me.DesignMode And AutoTranslate) Then
            'Pokud je zakázan automatický překlad, nebudu překládat, jen statický text

            'komponent se iniciuje dříve, než se nahraje jeho hodnota z resourců, je tedy nutné si origin hodnotu odchytit
            Caption = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "MainMenuCaption", OriginValue, Translator.ActiveLanguage, True)
            ' Repaints child controls as well as the panel itself, which the Caption setter has
            ' already invalidated.
            Invalidate(True)
        End If
    End Sub

    Private Sub ILabel_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        'Vyvolání režimu pro editaci textu
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            ' Matches only when Control is the sole modifier, so Ctrl+Shift+click does nothing.
            If (e.Button = MouseButtons.Left And ModifierKeys = Keys.Control) Then
                'Zobraz dialog pro úpravu hodnot
                Dim dlg As New frmTranslator(Me, "MainMenuCaption", Me.Caption)
                If (dlg.ShowDialog() = DialogResult.OK) Then
                    ' Reloads the caption through Translator, using the origin value as fallback,
                    ' instead of reading the edited text from the dialog.
                    Caption = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "MainMenuCaption", OriginValue, Translator.ActiveLanguage, True)
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is released
                ' here.
                dlg.Dispose()
            End If
        End If
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads ReadOnly Property BackgroundImage As Image
        Get
            Return MyBase.BackgroundImage
        End Get
    End Property
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads ReadOnly Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
    End Property
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads ReadOnly Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.OptimizedDoubleBuffer Or
                    ControlStyles.SupportsTransparentBackColor, True)

        MyBase.BackColor = Color.Transparent
        ' The 72 px top padding equals the height of the painted strip.
        MyBase.Padding = New Padding(0, 72, 0, 0)
    End Sub

    Private iCaption As String = ""
    Public Property Caption As String
        Get
            Return iCaption
        End Get
        Set
            iCaption = Value

            ' An empty assignment leaves this empty, so the next non-empty value still gets
            ' captured.
            If (OriginValue.Length = 0) Then OriginValue = Value

            Invalidate()
        End Set
    End Property

    Private Sub IMDIFormMenuHolder_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Using Bmp = My.Resources.S_menu_search
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End Using

        Using middleBmp = My.Resources.S_menu_search_middle, br = New TextureBrush(middleBmp, WrapMode.TileFlipX)
            ' The middle tiles start at x 30 and mirror every other tile. The right image is then
            ' drawn over their end.
            e.Graphics.FillRectangle(br, New Rectangle(New Point(30, 0), New Size(Me.Width - 30, 72)))
        End Using

        Using bmp = My.Resources.S_menu_search_right
            e.Graphics.DrawImageUnscaled(bmp, Me.Width - bmp.Width, 0)
        End Using

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality

        PaintText(e, Color.Silver)
    End Sub

    Private Sub PaintText(pe As PaintEventArgs, Color As Color)
        ' Only the top 37 px of the strip hold the caption. At width 200 the text runs from x 28
        ' to 194.
        Dim rect As Rectangle = New Rectangle(28, 0, Me.Width - 34, 37)

        Using font = GetFont()
            TextRenderer.DrawText(pe.Graphics, Me.Caption, font, rect, Color, GetFlags())
        End Using
    End Sub

    Private Function GetFlags() As TextFormatFlags
        ' Text that is too long is cut at a word boundary and ends in an ellipsis, centered
        ' vertically in the 37 px band.
        Return TextFormatFlags.VerticalCenter Or
               TextFormatFlags.WordEllipsis
    End Function

    Private Function GetFont() As Font
        Dim style As FontStyle = FontStyle.Regular

        ' Creates a new font on every call, and PaintText's Using block disposes it.
        Return New Font("Calibri", 12, style, GraphicsUnit.Point)
    End Function


End Class
