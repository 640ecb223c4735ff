Imports System.Drawing
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ERP.Logistics.Colors

' Colours the transport map gives to routes and markers.
Public Class ColorPaletteTests

    <Fact>
    Public Sub PaletteIndexWrapsAndTextColourFollowsBrightness()
        Assert.Equal(Color.FromArgb(255, 225, 25), ColorPalette.GetColor(ColorPalettes.Basic, 12))
        ' A negative index gives white rather than failing.
        Assert.Equal(Color.White, ColorPalette.GetColor(ColorPalettes.Basic, -1))
        Assert.Equal(Color.White, ColorPalette.GetColor(ColorPalettes.Configuration2, 0))
        ' ReadableBWColor picks black or white text for a palette colour; these two entries get
        ' one of each.
        Assert.Equal(Color.Black, ColorPalette.GetColorExtended(ColorPalettes.Basic, 2).ReadableBWColor)
        Assert.Equal(Color.White, ColorPalette.GetColorExtended(ColorPalettes.Velmenix, 4).ReadableBWColor)
    End Sub

    <Fact>
    Public Sub MapMarkerByIndexAndByColour()
        ' Marker 9 is yellow; GetFromColor maps this blue to the marker whose icon file is
        ' blue.png, and the near-black (1, 2, 3) to red.
        Assert.Equal("yellow", ColorPalette.GetColorGoogleMapsMSMarker(9).Name)
        Assert.EndsWith("/blue.png", ColorGoogleMapsMSMarker.GetFromColor(Color.FromArgb(105, 145, 253)).IconURL)
        Assert.Equal("red", ColorGoogleMapsMSMarker.GetFromColor(Color.FromArgb(1, 2, 3)).Name)
    End Sub

End Class
