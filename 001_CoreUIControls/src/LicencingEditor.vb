Imports System.Windows.Forms.Design

''' <summary>
''' Drop-down body of LicencePropertyEditor: a checklist of licence tiers (lstLicences, one row per
''' tier with a "LicenceID" column) and an "independent" switch that stands for no restriction.
''' Ticking a row, picking a row, toggling the switch or OK commit (DialogResult OK); Cancel or Esc
''' keep the old value. The editor service closes the drop-down.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class LicencingEditor
  Inherits UserControl

  Private ReadOnly EditorService As IWindowsFormsEditorService
  Friend WithEvents lstLicences As New Infragistics.Win.UltraWinListView.UltraListView
  Private WithEvents chkIndependent As New CheckBox
  Private WithEvents btnOK As New Button
  Private WithEvents btnCancel As New Button

  Public Property DialogResult As DialogResult = DialogResult.None

  Public Sub New(EditorService As IWindowsFormsEditorService)
    MyBase.New()
    Me.EditorService = EditorService
    Me.Size = New Size(240, 190)
    Me.BackColor = Color.White

    With lstLicences
      .Dock = DockStyle.Fill
      .View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
      .MainColumn.Text = "Licence"
      .SubItemColumns.Add("LicenceID").Text = "ID"
    End With
    chkIndependent.Text = "(independent)"
    chkIndependent.Dock = DockStyle.Top
    Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 30}
    btnCancel.Text = "Cancel"
    btnOK.Text = "OK"
    buttons.Controls.Add(btnCancel)
    buttons.Controls.Add(btnOK)
    Me.Controls.Add(lstLicences)
    Me.Controls.Add(chkIndependent)
    Me.Controls.Add(buttons)
  End Sub

  ''' <summary>No restriction: the tiers are ignored (and greyed out) while it is on.</summary>
  Public Property Independent As Boolean
    Get
      Return chkIndependent.Checked
    End Get
    Set(value As Boolean)
      chkIndependent.Checked = value
      lstLicences.Enabled = Not value
    End Set
  End Property

  Private Sub chkIndependent_CheckedChanged(sender As Object, e As EventArgs) Handles chkIndependent.CheckedChanged
    lstLicences.Enabled = Not chkIndependent.Checked
    If Visible Then DialogResult = DialogResult.OK
  End Sub

  Private Sub lstLicences_ItemSelectionChanged(sender As Object, e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles lstLicences.ItemSelectionChanged
    If Visible Then DialogResult = DialogResult.OK
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    DialogResult = DialogResult.OK
    EditorService?.CloseDropDown()
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    DialogResult = DialogResult.Cancel
    EditorService?.CloseDropDown()
  End Sub

  Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
    If keyData = Keys.Escape Then
      DialogResult = DialogResult.Cancel
      EditorService?.CloseDropDown()
      Return True
    End If
    Return MyBase.ProcessDialogKey(keyData)
  End Function
End Class
