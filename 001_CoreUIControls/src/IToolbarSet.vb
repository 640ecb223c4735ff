''' <summary>
''' Design-time dialog behind IToolbar.ToolsLicenceLevel: one row per tool of the stored string
''' ("Key;Level;Type;Caption" entries joined by │) in which the licence level can be chosen.
''' On OK, ReturnValue holds the edited string in the same format.
''' </summary>
Public Class IToolbarSet
  Inherits Form

  ''' <summary>
  ''' Entries are separated by this character and the fields inside an entry by ";". The constructor
  ''' and ReturnValue both use it, so the text that is read in and the text that is written back
  ''' share one format.
  ''' </summary>
  Public Const EntrySeparator As Char = "│"c
  Private ReadOnly Grid As New DataGridView

  Public Sub New(Value As String)
    MyBase.New()
    Text = "Tools licence levels"
    StartPosition = FormStartPosition.CenterParent
    MinimizeBox = False
    MaximizeBox = False
    ShowInTaskbar = False
    ClientSize = New Size(520, 360)

    With Grid
      .Dock = DockStyle.Fill
      .AllowUserToAddRows = False
      .AllowUserToDeleteRows = False
      .RowHeadersVisible = False
      .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
      .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Key", .HeaderText = "Key", .ReadOnly = True})
      .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Caption", .HeaderText = "Caption", .ReadOnly = True})
      .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Type", .HeaderText = "Type", .ReadOnly = True})
      Dim levels As New DataGridViewComboBoxColumn With {.Name = "Level", .HeaderText = "Licence level", .ValueType = GetType(Integer),
                                                         .DisplayMember = "Text", .ValueMember = "Value"}
      ' The combo items come from the LicenceLevels values as integers. Distinct drops a value
      ' that two enum names share, and GetName then shows just one name for it. Integer values
      ' match the ValueType of the column and the levels added to the rows.
      levels.DataSource = [Enum].GetValues(GetType(Ixleza.ERP.Licencing.LicenceLevels)).Cast(Of Ixleza.ERP.Licencing.LicenceLevels)().
                          Select(Function(l) CInt(l)).Distinct().
                          Select(Function(v) New With {.Value = v, .Text = [Enum].GetName(GetType(Ixleza.ERP.Licencing.LicenceLevels), v)}).ToList()
      .Columns.Add(levels)
    End With

    ' An empty or Nothing Value gives no rows, and separators standing side by side add no empty
    ' rows.
    For Each entry In If(Value, "").Split({EntrySeparator}, StringSplitOptions.RemoveEmptyEntries)
      Dim f = entry.Split(";"c)
      Dim level As Integer = -1
      ' A missing or non-numeric level field becomes -1.
      If f.Length > 1 AndAlso IsNumeric(f(1)) Then level = CInt(f(1))
      ' The cells go in grid column order (Key, Caption, Type, Level), but the entry fields go
      ' Key;Level;Type;Caption. So "A;2;Btn;Save" gives the row A, Save, Btn, 2, and missing
      ' fields give "".
      Grid.Rows.Add(f(0), If(f.Length > 3, f(3), ""), If(f.Length > 2, f(2), ""), level)
    Next

    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36, .Padding = New Padding(4)}
    Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
    Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    buttons.Controls.Add(btnCancel)
    buttons.Controls.Add(btnOK)
    AcceptButton = btnOK
    CancelButton = btnCancel
    Controls.Add(Grid)
    Controls.Add(buttons)
  End Sub

  ''' <summary>The edited entries, "Key;Level;Type;Caption" joined by │, in the order read.</summary>
  Public ReadOnly Property ReturnValue As String
    Get
      ' This commits an edit still open in a combo cell, so the level picked last is read.
      Grid.EndEdit()
      Dim entries As New List(Of String)
      For Each r As DataGridViewRow In Grid.Rows
        ' A Nothing level is written as -1, and the fields go back into Key;Level;Type;Caption
        ' order. For example, the entry "A" comes back as "A;-1;;".
        entries.Add(r.Cells("Key").Value & ";" & CInt(If(r.Cells("Level").Value, -1)) & ";" & r.Cells("Type").Value & ";" & r.Cells("Caption").Value)
      Next
      Return String.Join(EntrySeparator, entries)
    End Get
  End Property
End Class
