Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' Options popup of the search toolbox: the text search method (starts with, ends with, contains,
''' exact; in SearchOptions order) and the default period of the date search, with buttons that
''' save these settings as the user's default or reset them to the code's defaults. Picking a
''' method sets the owner's SelectedSearchOptions at once.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class IFormMainBarToolboxOptions
  Inherits UserControl
  Implements ITranslatable

  Public Event ConfigurationSave()
  Public Event ConfigurationReset()

  Private ReadOnly Owner As IFormMainBarToolbox
  Friend WithEvents optSearchMethod As New UltraOptionSet
  Friend WithEvents cboLastPeriod As New UltraComboEditor
  Private ReadOnly lblSearchMethod As New Label
  Private ReadOnly lblLastPeriod As New Label
  Private WithEvents btnSave As New Button
  Private WithEvents btnReset As New Button

  ''' <summary>Captions in the basic language, in SearchOptions order.</summary>
  Private Shared ReadOnly SearchMethodTexts As String() = {"Začíná na", "Končí na", "Obsahuje", "Přesná shoda"}

  Public Sub New(Owner As IFormMainBarToolbox)
    MyBase.New()
    Me.Owner = Owner
    Me.BackColor = Color.White
    Me.Padding = New Padding(8)
    Me.Size = New Size(300, 200)

    For i As Integer = 0 To SearchMethodTexts.Length - 1
      optSearchMethod.Items.Add(CType(i, SearchOptions), SearchMethodTexts(i))
    Next
    cboLastPeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList

    Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 5}
    lblSearchMethod.AutoSize = True
    lblLastPeriod.AutoSize = True
    optSearchMethod.Dock = DockStyle.Fill
    optSearchMethod.Height = 4 * 22
    cboLastPeriod.Dock = DockStyle.Fill
    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
    btnReset.AutoSize = True
    btnSave.AutoSize = True
    buttons.Controls.Add(btnReset)
    buttons.Controls.Add(btnSave)
    layout.Controls.Add(lblSearchMethod)
    layout.Controls.Add(optSearchMethod)
    layout.Controls.Add(lblLastPeriod)
    layout.Controls.Add(cboLastPeriod)
    layout.Controls.Add(buttons)
    Me.Controls.Add(layout)
    Translate()
  End Sub

  ''' <summary>The method picked here becomes the owner's current search method.</summary>
  Private Sub optSearchMethod_ValueChanged(sender As Object, e As EventArgs) Handles optSearchMethod.ValueChanged
    If Owner IsNot Nothing AndAlso optSearchMethod.CheckedIndex >= 0 Then
      Owner.SelectedSearchOptions = CType(optSearchMethod.CheckedIndex, SearchOptions)
    End If
  End Sub

  Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
    RaiseEvent ConfigurationSave()
  End Sub

  Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
    RaiseEvent ConfigurationReset()
  End Sub

  Public Sub Translate() Implements ITranslatable.Translate
    Dim T = Function(s As String) Ixleza.ERP.Culture.Translation.Translator.TranslateObject(s)
    lblSearchMethod.Text = T("Způsob hledání")
    lblLastPeriod.Text = T("Výchozí období")
    btnSave.Text = T("Uložit jako výchozí")
    btnReset.Text = T("Obnovit výchozí")
    For i As Integer = 0 To Math.Min(SearchMethodTexts.Length, optSearchMethod.Items.Count) - 1
      optSearchMethod.Items.Item(i).DisplayText = T(SearchMethodTexts(i))
    Next
  End Sub
End Class
