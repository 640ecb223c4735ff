Imports Core.UI.Controls
Imports Ixleza.ERP.Licencing

''' <summary>
''' These tests run against the global session licence and real dialog controls.
''' </summary>
Public Class LicenceAndDialogsTests
    ''' <summary>On a shown IForm, a control needing a higher licence than the session's hides itself; one within it stays.</summary>
    <Fact>
    Public Sub ControlAboveTheSessionLicenceHidesItself()
        ' The test depends on the session level being below InternalUse, which is asserted after
        ' the form is shown.
        Dim session = Ixleza.ERP.Session.Info.Licence.LicenceLevel
        Using f As New IForm With {.ClientSize = New Size(300, 200)}
            ' Both panels get an empty LicencesAllowed list, so they differ only in LicenceLevel.
            Dim tooHigh As New IStandardPanel With {.LicenceLevel = LicenceLevels.InternalUse, .LicencesAllowed = New List(Of LicenceLevels), .Dock = DockStyle.Left}
            Dim within As New IStandardPanel With {.LicenceLevel = session, .LicencesAllowed = New List(Of LicenceLevels), .Dock = DockStyle.Right}
            f.Controls.Add(tooHigh)
            f.Controls.Add(within)
            ' The hiding is checked only after the form is shown and messages are pumped.
            f.Show()
            Application.DoEvents()
            Assert.True(session < LicenceLevels.InternalUse)
            Assert.False(tooHigh.Visible)
            Assert.True(within.Visible)
            ' Setting Visible to True again does not win over the licence check: the panel stays
            ' hidden.
            tooHigh.Visible = True
            Assert.False(tooHigh.Visible)
        End Using
    End Sub

    ''' <summary>The shortcut overview lists each control's name with its shortcuts.</summary>
    <Fact>
    Public Sub ShortcutOverviewListsTheControlsShortcuts()
        Using header As New IFormHeader
            Dim list As New List(Of IKeyboardShortcutInterface) From {header}
            Using dlg As New IFormShortcutOverview(list)
                ' Find does not search nested controls, and taking the first match throws if
                ' "Panel1" is missing; only its direct children's texts are collected.
                Dim texts = dlg.Controls.Find("Panel1", False)(0).Controls.Cast(Of Control).Select(Function(c) c.Text).ToList()
                Assert.Contains(header.ControlName, texts)
                For Each s In header.ShortcutList
                    Assert.Contains(s.Name, texts)
                    Assert.Contains(s.Description, texts)
                Next
                Assert.Contains("Ctrl + F", texts)
            End Using
            ' The list passed to the dialog is found empty once the dialog has been disposed.
            Assert.Empty(list)
        End Using
    End Sub
End Class
