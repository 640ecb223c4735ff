''' <summary>
''' Look of the MDI main window's control panel: the accent-coloured strip that marks the active
''' main-panel button, and the one shared StyleControlEvents the buttons listen to for a change of
''' style.
''' </summary>
Public Class IMDIStyle

  ''' <summary>Source of the StyleChanged event shared by all listeners.</summary>
  Public Class StyleControl
    Public Event StyleChanged()
  End Class

  Public Shared ReadOnly StyleControlEvents As New StyleControl

  ''' <summary>Colour of the strip under the active main-panel button.</summary>
  Private Shared ReadOnly AccentColor As Color = Color.FromArgb(0, 114, 198)

  ''' <summary>Height in pixels of the active-button strip.</summary>
  Public Const MainButtonActiveStripHeight As Integer = 4

  ''' <summary>
  ''' A new 1-pixel-wide strip in AccentColor on each call (callers dispose it and draw it
  ''' stretched to the button's width).
  ''' </summary>
  Public Shared ReadOnly Property ImageMainButtonActiveStrip As Bitmap
    Get
      Dim bmp As New Bitmap(1, MainButtonActiveStripHeight)
      Using g = Graphics.FromImage(bmp)
        g.Clear(AccentColor)
      End Using
      Return bmp
    End Get
  End Property
End Class
