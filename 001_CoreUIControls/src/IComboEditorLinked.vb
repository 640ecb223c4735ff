' Combo editor that adds a flat 22-pixel image button keyed "Edit" on the right and forces
' application styling without OS themes.
Imports System.Windows.Forms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Public Class IComboEditorLinked
    Inherits IComboEditor
    Public Sub New()

    End Sub

    Private Sub IComboEditorLinked_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' Layout runs many times, so checking for the key first keeps the button from being added
        ' more than once.
        If Not ButtonsRight.Exists("Edit") Then
            Dim ebEdit As New EditorButton("Edit")
            ebEdit.ButtonStyle = UIElementButtonStyle.Flat
            ebEdit.Appearance.Image = My.Resources.top_iko_set1_tran
            ebEdit.Appearance.ImageVAlign = VAlign.Middle
            ebEdit.Appearance.ImageHAlign = HAlign.Center
            ebEdit.Width = 22
            ButtonsRight.Add(ebEdit)
        End If
        UseOsThemes = DefaultableBoolean.False
        UseAppStyling = True


    End Sub
End Class
