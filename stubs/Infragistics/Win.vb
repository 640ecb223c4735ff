' Stands in for Infragistics WinForms (Infragistics.Win, Infragistics.Shared): appearances, shared enums,
' UI elements and the draw-filter protocol that the stand-in controls paint through.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Infragistics.Shared
    ''' <summary>Which property changed; FindPropId answers this change when it is of that id, else Nothing.</summary>
    Public Class PropChangeInfo
        Private ReadOnly iPropId As Object
        Public Sub New(propId As Object)
            iPropId = propId
        End Sub
        ''' <summary>
        ''' Compares only the id given at construction. The real PropChangeInfo also searches the
        ''' chain of trigger infos beneath it, so a change nested under another change is not found
        ''' here.
        ''' </summary>
        Public Function FindPropId(propId As Object) As PropChangeInfo
            Return If(Object.Equals(iPropId, propId), Me, Nothing)
        End Function
    End Class
End Namespace

Namespace Infragistics.Win
    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum
    <Flags> Public Enum DrawPhase
        None = 0
        BeforeDrawElement = &H1
        BeforeDrawBackColor = &H2
        AfterDrawBackColor = &H4
        BeforeDrawImageBackground = &H8
        AfterDrawImageBackground = &H10
        BeforeDrawBorders = &H20
        AfterDrawBorders = &H40
        AfterDrawTheme = &H80
        BeforeDrawForeground = &H100
        BeforeDrawImage = &H200
        AfterDrawImage = &H400
        BeforeDrawChildElements = &H800
        AfterDrawChildElements = &H1000
        BeforeDrawFocus = &H2000
        AfterDrawElement = &H4000
    End Enum
    Public Enum GradientStyle
        [Default] = 0 : None = 1 : Vertical = 2 : Horizontal = 3 : ForwardDiagonal = 4 : BackwardDiagonal = 5
        Elliptical = 6 : Rectangular = 7 : Circular = 8 : GlassTop50 = 9
    End Enum
    Public Enum GradientAlignment
        [Default] = 0 : Element = 1 : Client = 2 : Container = 3 : Form = 4
    End Enum
    Public Enum UIElementBorderStyle
        [Default] = 0 : None = 1 : Dotted = 2 : Dashed = 3 : Solid = 4 : Inset = 5 : Raised = 6
        InsetSoft = 7 : RaisedSoft = 8 : Rounded1 = 9 : Rounded4 = 10
    End Enum
    Public Enum UIElementButtonStyle
        [Default] = 0 : Button = 1 : Button3D = 2 : Flat = 3 : FlatBorderless = 4 : Borderless = 5 : OfficeXPButton = 6
    End Enum
    Public Enum VAlign
        [Default] = 0 : Top = 1 : Middle = 2 : Bottom = 3
    End Enum
    Public Enum HAlign
        [Default] = 0 : Left = 1 : Center = 2 : Right = 3
    End Enum
    Public Enum DropDownStyle
        [Default] = 0 : DropDown = 1 : DropDownList = 2
    End Enum
    Public Enum SpinButtonDisplayStyle
        None = 0 : OnLeft = 1 : OnRight = 2
    End Enum
    Public Enum ButtonDisplayStyle
        Always = 0 : OnMouseEnter = 1 : OnMouseEnterOrFocus = 2 : Never = 3
    End Enum
    Public Enum EditCheckStyle
        [Default] = 0 : Check = 1 : Button = 2
    End Enum
    Public Enum HeaderStyle
        [Default] = 0 : Standard = 1
    End Enum
    Public Enum Alpha
        [Default] = 0 : UseAlphaLevel = 1 : Transparent = 2 : Opaque = 3
    End Enum
    Public Enum DropDownResizeHandleStyle
        [Default] = 0 : None = 1
    End Enum
    Public Enum EmbeddableElementDisplayStyle
        [Default] = 0 : Standard = 1 : VisualStudio2005 = 5
    End Enum
    Public Enum TextRenderingMode
        [Default] = 0 : GDIPlus = 1 : GDI = 2
    End Enum

    ''' <summary>An integer that may be left at its default.</summary>
    Public Structure DefaultableInteger
        Private ReadOnly v As Integer?
        Public Sub New(value As Integer)
            v = value
        End Sub
        Public ReadOnly Property IsDefault As Boolean
            Get
                Return Not v.HasValue
            End Get
        End Property
        Public ReadOnly Property Value As Integer
            Get
                Return v.GetValueOrDefault
            End Get
        End Property
        Public Shared Widening Operator CType(value As Integer) As DefaultableInteger
            Return New DefaultableInteger(value)
        End Operator
    End Structure

    ''' <summary>Font settings of an appearance; Nothing/Default leaves the control's own font part.</summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class FontData
        Friend Event Changed As EventHandler
        Private iName As String, iSize As Single
        Private iBold, iItalic, iUnderline, iStrikeout As DefaultableBoolean
        Private Sub Touch()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Public Property Name As String
            Get
                Return iName
            End Get
            Set(value As String)
                iName = value : Touch()
            End Set
        End Property
        Public Property SizeInPoints As Single
            Get
                Return iSize
            End Get
            Set(value As Single)
                iSize = value : Touch()
            End Set
        End Property
        Public Property Bold As DefaultableBoolean
            Get
                Return iBold
            End Get
            Set(value As DefaultableBoolean)
                iBold = value : Touch()
            End Set
        End Property
        Public Property Italic As DefaultableBoolean
            Get
                Return iItalic
            End Get
            Set(value As DefaultableBoolean)
                iItalic = value : Touch()
            End Set
        End Property
        Public Property Underline As DefaultableBoolean
            Get
                Return iUnderline
            End Get
            Set(value As DefaultableBoolean)
                iUnderline = value : Touch()
            End Set
        End Property
        Public Property Strikeout As DefaultableBoolean
            Get
                Return iStrikeout
            End Get
            Set(value As DefaultableBoolean)
                iStrikeout = value : Touch()
            End Set
        End Property
        Private Shared Function Parse(s As String) As DefaultableBoolean
            Dim r As DefaultableBoolean
            If s IsNot Nothing AndAlso [Enum].TryParse(s, True, r) Then Return r
            Return DefaultableBoolean.Default
        End Function
        Public Property BoldAsString As String
            Get
                Return iBold.ToString
            End Get
            Set(value As String)
                Bold = Parse(value)
            End Set
        End Property
        Public Property ItalicAsString As String
            Get
                Return iItalic.ToString
            End Get
            Set(value As String)
                Italic = Parse(value)
            End Set
        End Property
        Public Property UnderlineAsString As String
            Get
                Return iUnderline.ToString
            End Get
            Set(value As String)
                Underline = Parse(value)
            End Set
        End Property
        Public Property StrikeoutAsString As String
            Get
                Return iStrikeout.ToString
            End Get
            Set(value As String)
                Strikeout = Parse(value)
            End Set
        End Property
        Friend ReadOnly Property IsEmpty As Boolean
            Get
                Return String.IsNullOrEmpty(iName) AndAlso iSize <= 0 AndAlso iBold = DefaultableBoolean.Default AndAlso iItalic = DefaultableBoolean.Default AndAlso iUnderline = DefaultableBoolean.Default AndAlso iStrikeout = DefaultableBoolean.Default
            End Get
        End Property
        ''' <summary>The base font with the parts this font data sets.</summary>
        Friend Function Apply(baseFont As Font) As Font
            If IsEmpty OrElse baseFont Is Nothing Then Return baseFont
            Dim st = baseFont.Style
            If iBold <> DefaultableBoolean.Default Then st = If(iBold = DefaultableBoolean.True, st Or FontStyle.Bold, st And Not FontStyle.Bold)
            If iItalic <> DefaultableBoolean.Default Then st = If(iItalic = DefaultableBoolean.True, st Or FontStyle.Italic, st And Not FontStyle.Italic)
            If iUnderline <> DefaultableBoolean.Default Then st = If(iUnderline = DefaultableBoolean.True, st Or FontStyle.Underline, st And Not FontStyle.Underline)
            If iStrikeout <> DefaultableBoolean.Default Then st = If(iStrikeout = DefaultableBoolean.True, st Or FontStyle.Strikeout, st And Not FontStyle.Strikeout)
            Try
                Return New Font(If(String.IsNullOrEmpty(iName), baseFont.FontFamily.Name, iName), If(iSize > 0, iSize, baseFont.SizeInPoints), st, GraphicsUnit.Point)
            Catch ex As ArgumentException
                Return baseFont
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Colours, font, image and alignment for an element. Empty colours mean "not set"; the control
    ''' owning the appearance applies what is set and repaints when it changes.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Appearance
        Friend Event Changed As EventHandler
        Private ReadOnly v As New Dictionary(Of String, Object)
        Public Sub New()
            AddHandler FontData.Changed, Sub(s, e) RaiseEvent Changed(Me, e)
        End Sub
        ''' <summary>
        ''' The key is ignored. The real Appearance keeps it as its Key.
        ''' </summary>
        Public Sub New(key As String)
            Me.New()
        End Sub
        Private Function GetV(Of T)(name As String) As T
            Dim o As Object = Nothing
            If v.TryGetValue(name, o) Then Return CType(o, T)
            Return Nothing
        End Function
        Private Sub SetV(name As String, value As Object)
            v(name) = value
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Public ReadOnly Property FontData As New FontData
        Public Property BackColor As Color
            Get
                Return GetV(Of Color)("BackColor")
            End Get
            Set(value As Color)
                SetV("BackColor", value)
            End Set
        End Property
        Public Property BackColor2 As Color
            Get
                Return GetV(Of Color)("BackColor2")
            End Get
            Set(value As Color)
                SetV("BackColor2", value)
            End Set
        End Property
        Public Property BackColorDisabled2 As Color
            Get
                Return GetV(Of Color)("BackColorDisabled2")
            End Get
            Set(value As Color)
                SetV("BackColorDisabled2", value)
            End Set
        End Property
        Public Property BackColorAlpha As Alpha
            Get
                Return GetV(Of Alpha)("BackColorAlpha")
            End Get
            Set(value As Alpha)
                SetV("BackColorAlpha", value)
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return GetV(Of Color)("ForeColor")
            End Get
            Set(value As Color)
                SetV("ForeColor", value)
            End Set
        End Property
        Public Property BorderColor As Color
            Get
                Return GetV(Of Color)("BorderColor")
            End Get
            Set(value As Color)
                SetV("BorderColor", value)
            End Set
        End Property
        Public Property BorderColor2 As Color
            Get
                Return GetV(Of Color)("BorderColor2")
            End Get
            Set(value As Color)
                SetV("BorderColor2", value)
            End Set
        End Property
        Public Property BorderColor3DBase As Color
            Get
                Return GetV(Of Color)("BorderColor3DBase")
            End Get
            Set(value As Color)
                SetV("BorderColor3DBase", value)
            End Set
        End Property
        Public Property BackGradientStyle As GradientStyle
            Get
                Return GetV(Of GradientStyle)("BackGradientStyle")
            End Get
            Set(value As GradientStyle)
                SetV("BackGradientStyle", value)
            End Set
        End Property
        Public Property BackGradientAlignment As GradientAlignment
            Get
                Return GetV(Of GradientAlignment)("BackGradientAlignment")
            End Get
            Set(value As GradientAlignment)
                SetV("BackGradientAlignment", value)
            End Set
        End Property
        Public Property ThemedElementAlpha As Alpha
            Get
                Return GetV(Of Alpha)("ThemedElementAlpha")
            End Get
            Set(value As Alpha)
                SetV("ThemedElementAlpha", value)
            End Set
        End Property
        Public Property Image As Object
            Get
                Return GetV(Of Object)("Image")
            End Get
            Set(value As Object)
                SetV("Image", value)
            End Set
        End Property
        Public Property ImageHAlign As HAlign
            Get
                Return GetV(Of HAlign)("ImageHAlign")
            End Get
            Set(value As HAlign)
                SetV("ImageHAlign", value)
            End Set
        End Property
        Public Property ImageVAlign As VAlign
            Get
                Return GetV(Of VAlign)("ImageVAlign")
            End Get
            Set(value As VAlign)
                SetV("ImageVAlign", value)
            End Set
        End Property
        Public Property TextHAlign As HAlign
            Get
                Return GetV(Of HAlign)("TextHAlign")
            End Get
            Set(value As HAlign)
                SetV("TextHAlign", value)
            End Set
        End Property
        Public Property TextVAlign As VAlign
            Get
                Return GetV(Of VAlign)("TextVAlign")
            End Get
            Set(value As VAlign)
                SetV("TextVAlign", value)
            End Set
        End Property
        Public Property TextHAlignAsString As String
            Get
                Return TextHAlign.ToString
            End Get
            Set(value As String)
                Dim r As HAlign
                If [Enum].TryParse(value, True, r) Then TextHAlign = r
            End Set
        End Property
        Public Property TextVAlignAsString As String
            Get
                Return TextVAlign.ToString
            End Get
            Set(value As String)
                Dim r As VAlign
                If [Enum].TryParse(value, True, r) Then TextVAlign = r
            End Set
        End Property
        Public Property Cursor As Cursor
            Get
                Return GetV(Of Cursor)("Cursor")
            End Get
            Set(value As Cursor)
                SetV("Cursor", value)
            End Set
        End Property

        ''' <summary>The image as a picture (an Image object; other kinds of image reference are not resolved).</summary>
        Friend ReadOnly Property ImageValue As Image
            Get
                Return TryCast(Image, System.Drawing.Image)
            End Get
        End Property
        ''' <summary>Copies the properties set here over those of <paramref name="data"/>.</summary>
        Friend Sub MergeInto(data As AppearanceData)
            ' Only the properties read below take part in painting. BackColorAlpha, BorderColor2,
            ' BorderColor3DBase, BackGradientAlignment and ThemedElementAlpha still raise Changed
            ' when set, but nothing painted by this stub uses them, while the real library does.
            If Not BackColor.IsEmpty Then data.BackColor = BackColor
            If Not BackColor2.IsEmpty Then data.BackColor2 = BackColor2
            If Not BackColorDisabled2.IsEmpty Then data.BackColorDisabled2 = BackColorDisabled2
            If Not ForeColor.IsEmpty Then data.ForeColor = ForeColor
            If Not BorderColor.IsEmpty Then data.BorderColor = BorderColor
            If BackGradientStyle <> GradientStyle.Default Then data.BackGradientStyle = BackGradientStyle
            If ImageValue IsNot Nothing Then data.Image = ImageValue
            If TextHAlign <> HAlign.Default Then data.TextHAlign = TextHAlign
            If TextVAlign <> VAlign.Default Then data.TextVAlign = TextVAlign
            If ImageHAlign <> HAlign.Default Then data.ImageHAlign = ImageHAlign
            If ImageVAlign <> VAlign.Default Then data.ImageVAlign = ImageVAlign
            If Not FontData.IsEmpty Then data.FontData = FontData
        End Sub
        ''' <summary>Sets the control's colours, font and cursor from this appearance.</summary>
        Friend Sub ApplyTo(c As Control)
            If Not BackColor.IsEmpty Then
                Try
                    c.BackColor = BackColor
                Catch ex As ArgumentException
                    c.BackColor = Color.FromArgb(255, BackColor)
                End Try
            End If
            If Not ForeColor.IsEmpty Then c.ForeColor = ForeColor
            If Not FontData.IsEmpty Then c.Font = FontData.Apply(c.Font)
            If Cursor IsNot Nothing Then c.Cursor = Cursor
        End Sub
    End Class

    ''' <summary>The resolved appearance an element is drawn with.</summary>
    Public Class AppearanceData
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BackColorDisabled2 As Color
        Public Property ForeColor As Color = SystemColors.ControlText
        Public Property BorderColor As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property ThemedElementAlpha As Alpha
        Public Property Image As Image
        Public Property TextHAlign As HAlign
        Public Property TextVAlign As VAlign
        Public Property ImageHAlign As HAlign
        Public Property ImageVAlign As VAlign
        Friend Property FontData As FontData
        Friend Shared Function From(ParamArray appearances() As Appearance) As AppearanceData
            Dim d As New AppearanceData
            For Each a In appearances
                If a IsNot Nothing Then a.MergeInto(d)
            Next
            Return d
        End Function
    End Class

    ''' <summary>A painted part of a control: its rectangle, its parent and the objects it shows.</summary>
    Public Class UIElement
        Private ReadOnly contexts As New List(Of Object)
        Friend ReadOnly Children As New List(Of UIElement)
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            Me.Parent = parent : Me.Rect = rect
            contexts.AddRange(context.Where(Function(o) o IsNot Nothing))
            If parent IsNot Nothing Then parent.Children.Add(Me)
        End Sub
        Public ReadOnly Property Parent As UIElement
        Public Property Rect As Rectangle
        ''' <summary>
        ''' Always one pixel in on each side, whatever border style the element is painted with, so
        ''' a borderless element still loses a pixel. The real element uses the widths of its actual
        ''' borders.
        ''' </summary>
        Public Overridable ReadOnly Property RectInsideBorders As Rectangle
            Get
                Dim r = Rect
                r.Inflate(-1, -1)
                Return r
            End Get
        End Property
        ''' <summary>The first object of the given type that this element or one of its parents shows.</summary>
        Public Function GetContext(type As Type) As Object
            Dim el = Me
            While el IsNot Nothing
                For Each o In el.contexts
                    If type.IsInstanceOfType(o) Then Return o
                Next
                el = el.Parent
            End While
            Return Nothing
        End Function
        ''' <summary>The innermost element that contains the point.</summary>
        Public Function ElementFromPoint(pt As Point) As UIElement
            If Not Rect.Contains(pt) Then Return Nothing
            For Each c In Children
                Dim hit = c.ElementFromPoint(pt)
                If hit IsNot Nothing Then Return hit
            Next
            Return Me
        End Function

        ''' <summary>
        ''' Paints this element: back colour, borders, image and text in that order, handing each
        ''' phase the filter asked for to the filter first; a Before phase it answers True is skipped.
        ''' </summary>
        ''' <summary>Whether Paint wraps the element's text over several lines.</summary>
        Friend WrapText As Boolean
        Friend Sub Paint(g As Graphics, filter As IUIElementDrawFilter, data As AppearanceData, Optional borderStyle As UIElementBorderStyle = UIElementBorderStyle.None, Optional text As String = Nothing, Optional font As Font = Nothing, Optional paintBack As Boolean = True, Optional back As Action(Of UIElementDrawParams) = Nothing, Optional image As Action(Of UIElementDrawParams) = Nothing)
            Dim p As New UIElementDrawParams(Me, g, data, font)
            Dim phases = If(filter Is Nothing, DrawPhase.None, filter.GetPhasesToFilter(p))
            Dim ask = Function(ph As DrawPhase) (phases And ph) <> 0 AndAlso filter.DrawElement(ph, p)
            If ask(DrawPhase.BeforeDrawElement) Then Return
            If Not ask(DrawPhase.BeforeDrawBackColor) Then
                If back IsNot Nothing Then
                    back(p)
                ElseIf paintBack Then
                    p.DrawBackColor(Rect)
                End If
            End If
            ask(DrawPhase.AfterDrawBackColor)
            If Not ask(DrawPhase.BeforeDrawBorders) Then p.DrawBorders(borderStyle, Border3DSide.All)
            ask(DrawPhase.AfterDrawBorders)
            If image IsNot Nothing Then
                If Not ask(DrawPhase.BeforeDrawImage) Then image(p)
            ElseIf p.AppearanceData.Image IsNot Nothing AndAlso Not ask(DrawPhase.BeforeDrawImage) Then
                Dim img = p.AppearanceData.Image
                Dim r = RectInsideBorders
                Dim x = If(String.IsNullOrEmpty(text) OrElse data.ImageHAlign = HAlign.Center, r.X + (r.Width - img.Width) \ 2, If(data.ImageHAlign = HAlign.Right, r.Right - img.Width, r.X + 2))
                p.DrawImage(img, New Rectangle(x, r.Y + (r.Height - img.Height) \ 2, img.Width, img.Height), False, Nothing)
            End If
            If Not String.IsNullOrEmpty(text) AndAlso Not ask(DrawPhase.BeforeDrawForeground) Then
                Dim r = RectInsideBorders
                If p.AppearanceData.Image IsNot Nothing AndAlso data.ImageHAlign <> HAlign.Center AndAlso data.ImageHAlign <> HAlign.Right Then r = Rectangle.FromLTRB(r.X + p.AppearanceData.Image.Width + 4, r.Y, r.Right, r.Bottom)
                p.DrawString(r, text, WrapText, WrapText)
            End If
            ' Only the phases raised above reach the filter. The image-background, theme,
            ' AfterDrawImage, child-element and focus phases are never raised, and this call does
            ' not paint child elements. The real element raises all of these phases and paints its
            ' children.
            ask(DrawPhase.AfterDrawElement)
        End Sub
    End Class
    Public Class ButtonUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Class TextUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    ''' <summary>The text an editor shows while it is not being edited.</summary>
    Public Class EditorWithTextDisplayTextUIElement
        Inherits UIElement
        Implements IUIElementTextProvider
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
    Public Interface IUIElementTextProvider
    End Interface

    Public Interface IUIElementDrawFilter
        Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase
        Function DrawElement(drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean
    End Interface
    Public Interface IUIElementCreationFilter
        Sub AfterCreateChildElements(parent As UIElement)
        Function BeforeCreateChildElements(parent As UIElement) As Boolean
    End Interface

    ''' <summary>What a draw filter gets: the element, the graphics and the appearance, with the default drawing steps.</summary>
    Public Class UIElementDrawParams
        Friend Sub New(element As UIElement, g As Graphics, data As AppearanceData, font As Font)
            Me.Element = element : Me.Graphics = g : Me.AppearanceData = If(data, New AppearanceData) : Me.Font = If(font, Control.DefaultFont)
        End Sub
        Public ReadOnly Property Element As UIElement
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property AppearanceData As AppearanceData
        Public ReadOnly Property Font As Font
        Public Sub DrawBackColor(rect As Rectangle)
            Dim d = AppearanceData
            If d.BackColor.IsEmpty OrElse rect.Width <= 0 OrElse rect.Height <= 0 Then Return
            ' Every style other than Horizontal, including the diagonal, elliptical, circular and
            ' glass styles, is painted here as a plain vertical two-colour blend. The real library
            ' draws each of those shapes.
            If d.BackGradientStyle > GradientStyle.None AndAlso Not d.BackColor2.IsEmpty Then
                Using b As New LinearGradientBrush(rect, d.BackColor, d.BackColor2, If(d.BackGradientStyle = GradientStyle.Horizontal, LinearGradientMode.Horizontal, LinearGradientMode.Vertical))
                    Graphics.FillRectangle(b, rect)
                End Using
            Else
                Using b As New SolidBrush(d.BackColor)
                    Graphics.FillRectangle(b, rect)
                End Using
            End If
        End Sub
        Public Sub DrawBorders(borderStyle As UIElementBorderStyle, sides As Border3DSide)
            DrawBorders(borderStyle, sides, Element.Rect)
        End Sub
        Public Sub DrawBorders(borderStyle As UIElementBorderStyle, sides As Border3DSide, rect As Rectangle)
            If borderStyle = UIElementBorderStyle.None OrElse borderStyle = UIElementBorderStyle.Default OrElse rect.Width <= 0 OrElse rect.Height <= 0 Then Return
            ' Rounded1 and Rounded4 fall to Case Else and get square corners. The soft raised and
            ' inset styles look the same as the hard ones. The real library rounds and softens
            ' them.
            Select Case borderStyle
                Case UIElementBorderStyle.Raised, UIElementBorderStyle.RaisedSoft
                    ControlPaint.DrawBorder3D(Graphics, rect, Border3DStyle.RaisedInner, sides)
                Case UIElementBorderStyle.Inset, UIElementBorderStyle.InsetSoft
                    ControlPaint.DrawBorder3D(Graphics, rect, Border3DStyle.SunkenOuter, sides)
                Case Else
                    Dim c = If(AppearanceData.BorderColor.IsEmpty, SystemColors.ControlDark, AppearanceData.BorderColor)
                    Using pen As New Pen(c)
                        If borderStyle = UIElementBorderStyle.Dotted Then pen.DashStyle = DashStyle.Dot
                        If borderStyle = UIElementBorderStyle.Dashed Then pen.DashStyle = DashStyle.Dash
                        Graphics.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                    End Using
            End Select
        End Sub
        Public Sub DrawString(rect As Rectangle, text As String, multiLine As Boolean, wrapText As Boolean)
            Dim d = AppearanceData
            Dim f = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
            f = f Or If(d.TextHAlign = HAlign.Center, TextFormatFlags.HorizontalCenter, If(d.TextHAlign = HAlign.Right, TextFormatFlags.Right, TextFormatFlags.Left))
            f = f Or If(d.TextVAlign = VAlign.Top, TextFormatFlags.Top, If(d.TextVAlign = VAlign.Bottom, TextFormatFlags.Bottom, TextFormatFlags.VerticalCenter))
            If wrapText Then f = f Or TextFormatFlags.WordBreak Else f = f Or TextFormatFlags.SingleLine
            Dim fnt = If(d.FontData Is Nothing, Font, d.FontData.Apply(Font))
            ' The control's TextRenderingMode is not consulted, so text is always drawn with
            ' TextRenderer (GDI). The real library switches to GDI+ when that mode asks for it.
            TextRenderer.DrawText(Graphics, text, fnt, rect, If(d.ForeColor.IsEmpty, SystemColors.ControlText, d.ForeColor), f)
        End Sub
        Public Sub DrawImage(image As Image, rect As Rectangle, preserveAspectRatio As Boolean, imageAttributes As ImageAttributes)
            If image Is Nothing Then Return
            If imageAttributes Is Nothing Then
                ' preserveAspectRatio is ignored, and the image is always stretched to fill rect.
                ' The real method keeps the image's proportions when it is True.
                Graphics.DrawImage(image, rect)
            Else
                Graphics.DrawImage(image, rect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes)
            End If
        End Sub
    End Class

    Public Class UIElementEventArgs
        Inherits EventArgs
        Public Sub New(element As UIElement)
            Me.Element = element
        End Sub
        Public ReadOnly Property Element As UIElement
    End Class
    Public Class PropertyChangedEventArgs
        Inherits EventArgs
        Public Sub New(changeInfo As Infragistics.Shared.PropChangeInfo)
            Me.ChangeInfo = changeInfo
        End Sub
        Public ReadOnly Property ChangeInfo As Infragistics.Shared.PropChangeInfo
    End Class

    ''' <summary>An entry of a value list: the value stored and the text shown.</summary>
    Public Class ValueListItem
        Public Sub New()
        End Sub
        Public Sub New(dataValue As Object, Optional displayText As String = Nothing)
            Me.DataValue = dataValue : Me.DisplayText = displayText
        End Sub
        Public Property DataValue As Object
        Private iText As String
        Public Property DisplayText As String
            Get
                Return If(iText, If(DataValue Is Nothing, "", DataValue.ToString))
            End Get
            Set(value As String)
                iText = value
            End Set
        End Property
        Public Property Tag As Object
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    ''' <summary>
    ''' Base of the stand-in controls: an appearance that reaches the control, a draw filter called
    ''' when the control paints its own background element, and the look switches the code sets.
    ''' </summary>
    Public Class UltraControlBase
        Inherits Control
        Implements ISupportInitialize
        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub
        Private WithEvents iAppearance As New Appearance
        Public Property Appearance As Appearance
            Get
                Return iAppearance
            End Get
            Set(value As Appearance)
                iAppearance = If(value, New Appearance)
                OnAppearanceChanged()
            End Set
        End Property
        Private Sub iAppearance_Changed(sender As Object, e As EventArgs) Handles iAppearance.Changed
            OnAppearanceChanged()
        End Sub
        Friend Overridable Sub OnAppearanceChanged()
            iAppearance.ApplyTo(Me)
            Invalidate()
        End Sub
        Public Property DrawFilter As IUIElementDrawFilter
        ''' <summary>
        ''' UseOsThemes, UseAppStyling, UseFlatMode and TextRenderingMode are only stored, and
        ''' nothing in these stubs reads them. The real controls change how they render with them.
        ''' </summary>
        Public Property UseOsThemes As DefaultableBoolean
        Public Property UseAppStyling As Boolean = True
        Public Property UseFlatMode As DefaultableBoolean
        Public Property TextRenderingMode As TextRenderingMode
        Private iBorder As UIElementBorderStyle
        Public Property BorderStyle As UIElementBorderStyle
            Get
                Return iBorder
            End Get
            Set(value As UIElementBorderStyle)
                iBorder = value
                Invalidate()
            End Set
        End Property
        ''' <summary>The element covering the whole control.</summary>
        Public ReadOnly Property ControlUIElement As UIElement
            Get
                ' A fresh element tree is built on every read, so elements from two reads are
                ' different objects, and changes made to one are not seen by the next read. The
                ' real control keeps its element tree and reuses it between paints.
                Return CreateElements()
            End Get
        End Property
        ''' <summary>Builds the element tree of the control as it is laid out now.</summary>
        Friend Overridable Function CreateElements() As UIElement
            Return New UIElement(Nothing, ClientRectangle, Me)
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ControlUIElement.Paint(e.Graphics, DrawFilter, AppearanceData.From(Appearance), BorderStyle, paintBack:=False)
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
