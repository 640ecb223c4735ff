' Supplies fixed display palettes and a set of map marker icons, each pairing an RGB color with an
' icon name that becomes an image URL. ColorPalette rebuilds its lists on every call and maps any
' non-negative index onto a palette with modulo, so indices cycle. A negative index or an empty
' palette falls back to white, or to the red marker. ColorExtended wraps a color and picks black
' or white text for contrast.
Imports System.Drawing
Imports Ixleza.ElvaLia.Logistics
Namespace Logistics.Colors
    Public Class ColorGoogleMapsMSMarker
        ''' <summary>
        ''' Base path for every marker image; IconURL appends FileName to it.
        ''' </summary>
        Private Const URLPath As String = "http://www.google.com/mapfiles/ms/micons/"
        Public Property Color As Color = Color.Empty
        Public Property Name As String = ""
        ''' <summary>
        ''' Appends ".png" to Name, so "blue" gives "blue.png" and IconURL ends in
        ''' "micons/blue.png"; with the default empty Name it is just ".png".
        ''' </summary>
        Public ReadOnly Property FileName As String
            Get
                Return Me.Name + ".png"
            End Get
        End Property
        Public ReadOnly Property IconURL As String
            Get
                Return URLPath + Me.FileName
            End Get
        End Property
        Public Sub New(Color As Color, Name As String)
            Me.Color = Color
            Me.Name = Name
        End Sub

        Public Shared Function GetFromColor(Color As Color) As ColorGoogleMapsMSMarker
            Dim Palette As List(Of ColorGoogleMapsMSMarker) = ColorPalette.GetPaletteGoogleMapsMSMarker
            For Each PColor As ColorGoogleMapsMSMarker In Palette
                ' Color equality in System.Drawing also compares whether a color is a named known
                ' color, so Color.Red does not match an equal FromArgb value; only colors built
                ' from components match these entries.
                If PColor.Color = Color Then
                    Return PColor
                End If
            Next
            ' With no match, the result is a new red marker with the same values as the first
            ' palette entry, not that entry itself.
            Return New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(253, 117, 103), "red")
        End Function
    End Class
    Public Class ColorPalette
        ''' <summary>
        ''' Each call returns a new list; an enum value with no Case gives an empty list, which the
        ''' index lookups below treat as a fallback case.
        ''' </summary>
        Public Shared Function GetPalette(Palette As ColorPalettes) As List(Of Color)
            Dim ColorList As New List(Of Color)
            Select Case Palette
                Case ColorPalettes.Velmenix
                    ColorList.Add(Color.FromArgb(225, 5, 19))
                    ColorList.Add(Color.FromArgb(2, 119, 189))
                    ColorList.Add(Color.FromArgb(239, 108, 0))
                    ColorList.Add(Color.FromArgb(106, 27, 154))
                    ColorList.Add(Color.FromArgb(26, 35, 126))
                    ColorList.Add(Color.FromArgb(46, 125, 50))
                Case ColorPalettes.Pastel
                    ColorList.Add(System.Drawing.Color.FromArgb(204, 153, 201)) 'Purple
                    ColorList.Add(System.Drawing.Color.FromArgb(158, 193, 207)) 'Light Blue
                    ColorList.Add(System.Drawing.Color.FromArgb(158, 224, 158)) 'Green
                    ColorList.Add(System.Drawing.Color.FromArgb(253, 253, 151)) 'Yellow
                    ColorList.Add(System.Drawing.Color.FromArgb(254, 177, 68)) 'Orange
                    ColorList.Add(System.Drawing.Color.FromArgb(255, 102, 99)) 'Red

                Case ColorPalettes.Basic
                    ColorList.Add(System.Drawing.Color.FromArgb(230, 25, 75)) 'Red
                    ColorList.Add(System.Drawing.Color.FromArgb(245, 130, 48)) 'Orange
                    ColorList.Add(System.Drawing.Color.FromArgb(255, 225, 25)) 'Yellow
                    ColorList.Add(System.Drawing.Color.FromArgb(210, 245, 60)) 'Lime
                    ColorList.Add(System.Drawing.Color.FromArgb(60, 180, 75)) 'Green
                    ColorList.Add(System.Drawing.Color.FromArgb(70, 240, 240)) 'Cyan
                    ColorList.Add(System.Drawing.Color.FromArgb(0, 130, 200)) 'Blue
                    ColorList.Add(System.Drawing.Color.FromArgb(145, 30, 180)) 'Purple
                    ColorList.Add(System.Drawing.Color.FromArgb(240, 50, 230)) 'Magenta
                    ColorList.Add(System.Drawing.Color.FromArgb(128, 128, 128)) 'Gray
            End Select
            Return ColorList
        End Function
        ''' <summary>
        ''' List order is the index order used by GetColorGoogleMapsMSMarker, starting with red at
        ''' index 0 across eight markers.
        ''' </summary>
        Public Shared Function GetPaletteGoogleMapsMSMarker() As List(Of ColorGoogleMapsMSMarker)
            Dim ColorList As New List(Of ColorGoogleMapsMSMarker)

            'red-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(253, 117, 103), "red"))
            'yellow-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(253, 245, 105), "yellow"))
            'blue-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(105, 145, 253), "blue"))
            'green-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(0, 230, 77), "green"))
            'ltblue-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(103, 221, 221), "lightblue"))
            'orange-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(248, 154, 15), "orange"))
            'pink-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(230, 97, 172), "pink"))
            'purple-dot
            ColorList.Add(New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(142, 103, 253), "purple"))
            Return ColorList
        End Function
        Public Shared Function GetColor(Palette As ColorPalettes, Index As Integer) As Color
            ' Or does not short-circuit, so the palette is built up to three times per call.
            ' Negative indices are excluded because Mod keeps the sign and would give an invalid
            ' index. Example: Basic has 10 colors, so index 23 gives 23 Mod 10 = 3, Lime.
            If GetPalette(Palette).Count = 0 Or Index < 0 Then
                Return Drawing.Color.White
            Else
                Return GetPalette(Palette).Item(Index Mod GetPalette(Palette).Count)
            End If
        End Function
        Public Shared Function GetColorExtended(Palette As ColorPalettes, Index As Integer) As ColorExtended
            ' Same bounds and wrap-around as GetColor, with the result wrapped for contrast
            ' lookups.
            If GetPalette(Palette).Count = 0 Or Index < 0 Then
                Return New ColorExtended(Drawing.Color.White)
            Else
                Return New ColorExtended(GetPalette(Palette).Item(Index Mod GetPalette(Palette).Count))
            End If
        End Function
        Public Shared Function GetColorGoogleMapsMSMarker(Index As Integer) As ColorGoogleMapsMSMarker
            ' Example: index 10 gives 10 Mod 8 = 2, the blue marker.
            If GetPaletteGoogleMapsMSMarker().Count = 0 Or Index < 0 Then
                Return New ColorGoogleMapsMSMarker(Drawing.Color.FromArgb(253, 117, 103), "red")
            Else
                Return GetPaletteGoogleMapsMSMarker().Item(Index Mod GetPaletteGoogleMapsMSMarker().Count)
            End If
        End Function
    End Class
    Public Class ColorExtended
        Public Property Color As Color = Color.White
        Public ReadOnly Property ReadableBWColor As Color
            Get
                ' Weighted sum of the channels scaled to 0–1. Pastel yellow (253, 253, 151) gives
                ' 241.37 / 255 ≈ 0.95, so black text. Velmenix (26, 35, 126) gives 42.68 / 255 ≈
                ' 0.17, so white text. A value of exactly 0.5 also gets white.
                Dim Luminanz As Double = (0.299 * Me.Color.R + 0.587 * Me.Color.G + 0.114 * Me.Color.B) / 255
                If Luminanz > 0.5 Then
                    Return Color.Black 'bright colors - black font
                Else
                    Return Color.White 'dark colors - white font
                End If
            End Get
        End Property

        Public Sub New(Color As Color)
            Me.Color = Color
        End Sub

        ''' <summary>
        ''' Factory that behaves the same as calling the constructor directly.
        ''' </summary>
        Public Shared Function GetFromColor(Color As Color) As ColorExtended
            Return New ColorExtended(Color)
        End Function
    End Class
End Namespace
