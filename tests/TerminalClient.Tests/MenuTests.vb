Imports Infragistics.Win.UltraWinToolbars

''' <summary>The connections panel's menus as the program builds them, opened from its toolbar.</summary>
Public Class MenuTests
    <Fact>
    Public Sub ProgramMenuShowsItsCaptionsAndEditWaitsForASelection()
        ' The form is shown and messages are pumped so the toolbar dock areas hold their
        ' ToolStrips before they are searched.
        Using main As New frmTerminalMulti With {.iVzhled = frmTerminalMulti.Vzhled.Vzhled2}
            main.Show()
            Application.DoEvents()
            Dim strips = main.CtlConnections1.Controls.OfType(Of UltraToolbarsDockArea)().SelectMany(Function(a) a.Controls.OfType(Of ToolStrip)())
            ' Each item's Tag holds its ToolBase, so the menu is found by its Key rather than its
            ' caption; Single throws if there is no such item or more than one.
            Dim program = strips.SelectMany(Function(s) s.Items.OfType(Of ToolStripDropDownItem)()).Single(Function(i) CType(i.Tag, ToolBase).Key = "Program")
            ' The drop-down is opened and messages are pumped before the items are read, so they
            ' are read in the state a user would see.
            program.ShowDropDown()
            Application.DoEvents()
            Dim items = program.DropDownItems.OfType(Of ToolStripMenuItem)().ToList()
            program.HideDropDown()

            Assert.Equal({"New", "Edit", "Delete", "Export", "Import", "Exit"}, items.Select(Function(i) i.Text))
            Assert.Empty(main.CtlConnections1.lstConnections.SelectedItems)
            ' No connection is selected, so Edit is disabled while New stays enabled.
            Assert.False(items.Single(Function(i) i.Text = "Edit").Enabled)
            Assert.True(items.Single(Function(i) i.Text = "New").Enabled)
        End Using
    End Sub
End Class
