Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Culture.Translation

''' <summary>
''' Translation editor for one text of one control, opened by Ctrl+click in translation mode.
''' It shows the original text (basic language) and one field per other language, filled from the
''' translation files; OK writes the changed fields back (Translator.SaveObjectOnDemand) under the
''' control's location and the property key, and returns DialogResult.OK so the caller reloads
''' its caption.
''' </summary>
Public Class frmTranslator
  Inherits Form

  Private ReadOnly Target As Control
  Private ReadOnly PropertyKey As String
  Private ReadOnly OriginalText As String
  Private ReadOnly Fields As New Dictionary(Of Languages, TextBox)
  Private ReadOnly Loaded As New Dictionary(Of Languages, String)

  Public Sub New(Target As Control, PropertyKey As String, OriginalText As String)
    MyBase.New()
    Me.Target = Target
    Me.PropertyKey = If(PropertyKey, "")
    Me.OriginalText = If(OriginalText, "")
    BuildLayout()
  End Sub

  ''' <summary>The languages that get a field: every language but the basic one.</summary>
  Public Shared Function EditableLanguages() As List(Of Languages)
    Dim result As New List(Of Languages)
    For Each l As Languages In [Enum].GetValues(GetType(Languages))
      If CInt(l) < 0 OrElse l = Translator.BasicLanguage Then Continue For
      result.Add(l)
    Next
    Return result
  End Function

  Private Sub BuildLayout()
    Text = "Překlad: " & PropertyKey
    StartPosition = FormStartPosition.CenterParent
    FormBorderStyle = FormBorderStyle.FixedDialog
    MinimizeBox = False
    MaximizeBox = False
    ShowInTaskbar = False
    ClientSize = New Size(460, 120)
    Font = New Font("Tahoma", 8.25F)

    Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8), .AutoScroll = True}
    grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
    grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))

    AddRow(grid, Translator.BasicLanguage.ToString(), New TextBox With {.Text = OriginalText, .ReadOnly = True, .Name = "txtOriginal"})
    For Each l In EditableLanguages()
      Dim current As String = ""
      Try
        current = Translator.LoadObjectOnDemand(Target.IxlezaLocation, PropertyKey, "", l, False)
      Catch
        current = ""
      End Try
      Dim tb As New TextBox With {.Text = current, .Name = "txt_" & l.ToString()}
      Fields(l) = tb
      Loaded(l) = current
      AddRow(grid, l.ToString(), tb)
    Next

    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36, .Padding = New Padding(4)}
    Dim btnCancel As New Button With {.Text = "Zrušit", .DialogResult = DialogResult.Cancel, .Name = "btnCancel"}
    Dim btnOK As New Button With {.Text = "OK", .Name = "btnOK"}
    AddHandler btnOK.Click, AddressOf OK_Click
    buttons.Controls.Add(btnCancel)
    buttons.Controls.Add(btnOK)
    AcceptButton = btnOK
    CancelButton = btnCancel

    Controls.Add(grid)
    Controls.Add(buttons)
    ClientSize = New Size(460, Math.Min(600, 60 + 28 * (Fields.Count + 1)))
  End Sub

  Private Shared Sub AddRow(grid As TableLayoutPanel, caption As String, field As TextBox)
    field.Dock = DockStyle.Fill
    grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 28))
    grid.Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft})
    grid.Controls.Add(field)
  End Sub

  ''' <summary>The text typed for a language, or Nothing when the language has no field.</summary>
  Public Property Translation(Lang As Languages) As String
    Get
      Dim tb As TextBox = Nothing
      Return If(Fields.TryGetValue(Lang, tb), tb.Text, Nothing)
    End Get
    Set(value As String)
      Dim tb As TextBox = Nothing
      If Fields.TryGetValue(Lang, tb) Then tb.Text = value
    End Set
  End Property

  ''' <summary>Writes every changed field to the translation files.</summary>
  Public Sub SaveTranslations()
    For Each kv In Fields
      If kv.Value.Text <> Loaded(kv.Key) Then
        Translator.SaveObjectOnDemand(Target.IxlezaLocation, PropertyKey, kv.Value.Text, kv.Key)
        Loaded(kv.Key) = kv.Value.Text
      End If
    Next
  End Sub

  Private Sub OK_Click(sender As Object, e As EventArgs)
    SaveTranslations()
    DialogResult = DialogResult.OK
    Close()
  End Sub
End Class
