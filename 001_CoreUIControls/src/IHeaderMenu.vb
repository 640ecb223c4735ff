Imports System.ComponentModel

''' <summary>
''' One custom menu in an IFormHeader caption band: a caption, and for a drop-down menu the key of
''' the MainToolbar popup it opens plus an arrow. The header paints it; RG, RGText and RGButton give
''' its rectangles for a left edge x, top y and height h, measured with the header's caption font.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class IHeaderMenu

  ''' <summary>Space left and right of the text, and before the arrow.</summary>
  Public Const TextPadding As Integer = 8
  ''' <summary>Width of the arrow area of a drop-down menu.</summary>
  Public Const ButtonWidth As Integer = 18

  Public Property Key As String = ""
  Public Property Text As String = ""
  Public Property Visible As Boolean = True
  ''' <summary>Key of the MainToolbar popup menu tool this menu opens.</summary>
  Public Property DropDownMenuKey As String = ""
  Public Property IsDropDown As Boolean = False

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property IsPressed As Boolean = False
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property IsHovered As Boolean = False
  ''' <summary>Set by the header while painting: a separator line is drawn at the left edge.</summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property Separator As Boolean = False
  ''' <summary>The rectangle painted last time, used for hit testing.</summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property Region As Rectangle = Rectangle.Empty

  ''' <summary>The caption font of IFormHeader (Calibri 14.5 pt).</summary>
  Private Shared Function MenuFont() As Font
    Return New Font("Calibri", 14.5F, FontStyle.Regular, GraphicsUnit.Point)
  End Function

  Private Function TextWidth() As Integer
    Using f = MenuFont()
      Return TextRenderer.MeasureText(If(Text, ""), f, New Size(Integer.MaxValue, Integer.MaxValue),
                                      TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine).Width
    End Using
  End Function

  ''' <summary>Whole menu: text, padding and, for a drop-down, the arrow area.</summary>
  Public Function RG(x As Integer, y As Integer, h As Integer) As Rectangle
    Return New Rectangle(x, y, TextWidth() + 2 * TextPadding + If(IsDropDown, ButtonWidth, 0), h)
  End Function

  ''' <summary>The text area inside RG.</summary>
  Public Function RGText(x As Integer, y As Integer, h As Integer) As Rectangle
    Return New Rectangle(x + TextPadding, y, TextWidth() + TextPadding, h)
  End Function

  ''' <summary>The arrow area at the right of RG; empty width when the menu is no drop-down.</summary>
  Public Function RGButton(x As Integer, y As Integer, h As Integer) As Rectangle
    Dim r = RG(x, y, h)
    If Not IsDropDown Then Return New Rectangle(r.Right, y, 0, h)
    Return New Rectangle(r.Right - ButtonWidth - TextPadding \ 2, y, ButtonWidth, h)
  End Function

  Public Overrides Function ToString() As String
    Return Key
  End Function
End Class
