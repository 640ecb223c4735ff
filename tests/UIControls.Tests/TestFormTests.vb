Imports Core.UI.Controls

Public Class TestFormTests
    ''' <summary>The designer test window opens with its header, its toolbar above the content, and its test control.</summary>
    <Fact>
    Public Sub TestFormOpens()
        Using f As New TestForm
            f.Show()
            Application.DoEvents()
            Assert.True(f.Visible)
            Assert.NotEmpty(f.Controls.Find("IFormMainBar1", True))
            Assert.NotEmpty(f.Controls.Find("TesctControl1", True))
            Assert.True(f.Controls("_TestForm_Toolbars_Dock_Area_Top").Bottom <= f.Controls("TestForm_Fill_Panel").Top)
            f.Close()
        End Using
    End Sub
End Class
