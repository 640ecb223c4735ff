''' <summary>
''' Look of the MDI main window's control panel. The accent colour marks the active main-panel
''' button; changing it raises StyleChanged on the one shared StyleControlEvents, so every button
''' that listens repaints.
''' </summary>
Public Class IMDIStyle

  ''' <summary>Source of the StyleChanged event shared by all listeners.</summary>
  Public Class StyleControl
    Public Event StyleChanged()

    Public Sub RaiseStyleChanged()
      RaiseEvent StyleChanged()
    End Sub
  End Class

  Public Shared ReadOnly StyleControlEvents As New StyleControl

  Private Shared iAccentColor As Color = Color.FromArgb(0, 114, 198)

  ''' <summary>Colour of the strip under the active main-panel button.</summary>
  Public Shared Property AccentColor As Color
    Get
      Return iAccentColor
    End Get
    Set(value As Color)
      If value = iAccentColor Then Exit Property
      iAccentColor = value
      StyleControlEvents.RaiseStyleChanged()
    End Set
  End Property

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
        g.Clear(iAccentColor)
      End Using
      Return bmp
    End Get
  End Property
End Class
