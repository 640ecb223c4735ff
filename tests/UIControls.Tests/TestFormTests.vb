Imports Core.UI.Controls

Public Class TestFormTests
    ''' <summary>The designer test window opens with its header, toolbar and test control.</summary>
    <Fact>
    Public Sub TestFormOpens()
        Using f As New TestForm
            f.Show()
            Application.DoEvents()
            Assert.True(f.Visible)
            Assert.NotEmpty(f.Controls.Find("IFormMainBar1", True))
            Assert.NotEmpty(f.Controls.Find("TesctControl1", True))
            f.Close()
        End Using
    End Sub
End Class
