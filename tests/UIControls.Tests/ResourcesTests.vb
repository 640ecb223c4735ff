Imports System.Reflection

Public Class ResourcesTests
    ''' <summary>Every image property of My.Resources gives a real bitmap, since painters draw them unchecked.</summary>
    <Fact>
    Public Sub EveryResourceImageIsABitmap()
        Dim module1 = GetType(Core.UI.Controls.IStyle).Assembly.GetType("Core.UI.Controls.My.Resources.Resources", True)
        Dim props = module1.GetProperties(BindingFlags.Public Or BindingFlags.Static).Where(Function(p) p.PropertyType Is GetType(Bitmap)).ToList()
        Assert.True(props.Count >= 470, "image properties: " & props.Count)
        For Each p In props
            Using bmp = CType(p.GetValue(Nothing), Bitmap)
                Assert.True(bmp IsNot Nothing, p.Name)
                Assert.True(bmp.Width > 0 AndAlso bmp.Height > 0, p.Name)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ButtonSkinPartsHaveTheSizeTheirPainterDraws()
        Using l = Core.UI.Controls.My.Resources.btn3_normal_l, m = Core.UI.Controls.My.Resources.btn3_normal_m
            Assert.Equal(New Size(4, 28), l.Size)
            Assert.Equal(New Size(1, 28), m.Size)
        End Using
        Using b = Core.UI.Controls.My.Resources.home_CZ_1
            Assert.Equal(New Size(65, 65), b.Size)
        End Using
    End Sub
End Class
