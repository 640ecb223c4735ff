''' <summary>
''' Shows a read-only overview of keyboard shortcuts. The constructor keeps the given list and calls
''' LoadForm. LoadForm fills Panel1 with a heading label for each distinct ControlName, followed by
''' a name label and a grey description label for each of its entries. Disposing the form empties
''' that same list.
''' </summary>
Public Class IFormShortcutOverview
    Private Shortcuts As List(Of IKeyboardShortcutInterface)

    Sub New(ByRef Shortcuts As List(Of IKeyboardShortcutInterface))
        ' Toto volání je vyžadováno návrhářem.
        InitializeComponent()

        ' Případný inicializační kód se přidá za volání InitializeComponent().
        Me.Shortcuts = Shortcuts

        ' Runs once, after InitializeComponent, since Panel1 must exist before labels are added to
        ' it.
        LoadForm()
    End Sub

    Private Sub IFormShortcutOverview_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The list is the caller's object rather than a copy, so the caller sees it emptied too.
        Shortcuts.Clear()
    End Sub

    Private Sub LoadForm()
        Dim AutoSubGroupList As New List(Of String)

        For Each Shortcut As IKeyboardShortcutInterface In Shortcuts

            ' Only the first interface with a given ControlName adds a heading and rows; later
            ' ones with the same name are skipped along with their ShortcutList.
            If AutoSubGroupList.Contains(Shortcut.ControlName) = False Then
                AutoSubGroupList.Add(Shortcut.ControlName)
            Else
                Continue For
            End If

            Dim ItemText As New ILabel
            With ItemText
                .Text = Shortcut.ControlName
                .Appearance.FontData.SizeInPoints = 12
                .Dock = DockStyle.Top
                .AutoSize = True
                .Padding = New Drawing.Size(5, 5)
                .Appearance.BackColor = Color.WhiteSmoke
                .AutoTranslate = False
            End With

            Panel1.Controls.Add(ItemText)
            ' With Dock set to Top, bringing each new label to the front docks it below the
            ' earlier ones, so labels read top to bottom in the order they were added.
            ItemText.BringToFront()

            For Each ShortcutInfomation As ShortcutInfo In Shortcut.ShortcutList
                Dim ItemText2 As New ILabel
                Dim ItemText3 As New ILabel

                With ItemText2
                    .Text = ShortcutInfomation.Name
                    .Appearance.FontData.SizeInPoints = 12
                    .Dock = DockStyle.Top
                    .AutoSize = True
                    .Padding = New Drawing.Size(5, 5)
                    .Appearance.ForeColor = Color.Black
                    .AutoTranslate = False
                End With

                Panel1.Controls.Add(ItemText2)
                ItemText2.BringToFront()

                With ItemText3
                    .Text = ShortcutInfomation.Description
                    .Appearance.FontData.SizeInPoints = 12
                    .Dock = DockStyle.Top
                    .AutoSize = True
                    .Padding = New Drawing.Size(5, 5)
                    .Appearance.ForeColor = Color.Gray
                    .AutoTranslate = False
                End With

                Panel1.Controls.Add(ItemText3)
                ItemText3.BringToFront()
            Next


        Next
    End Sub

    Private Sub IFormMainBar1_Paint(sender As Object, e As PaintEventArgs) Handles IFormMainBar1.Paint

    End Sub
End Class
