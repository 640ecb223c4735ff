''' <summary>
''' A checkbox editor drawn as a borderless button whose only visual is an image: the normal
''' Appearance image shows the unchecked state and the CheckedAppearance image the checked state.
''' The constructor clears borders and backgrounds to transparent, turns off app styling and OS
''' themes so nothing else restyles the images, and installs the NoFocusRect draw filter. MouseEnter
''' swaps both appearances to their hover images, so the hover look follows whichever state is
''' checked. MouseLeave and every Layout pass put the normal pair back, so a layout while the
''' pointer is over the control also drops the hover images.
''' </summary>
Public Class ISwitch
    Inherits Infragistics.Win.UltraWinEditors.UltraCheckEditor

    Public Sub New()
        Me.Style = Infragistics.Win.EditCheckStyle.Button
        Me.Appearance.Image = My.Resources.btn_off
        Me.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.Appearance.BorderColor = Color.Transparent
        Me.Appearance.BackColor = Color.Transparent
        Me.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle

        Me.CheckedAppearance.Image = My.Resources.btn_on
        Me.CheckedAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.CheckedAppearance.BorderColor = Color.Transparent
        Me.CheckedAppearance.BackColor = Color.Transparent
        Me.CheckedAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle

        Me.UseAppStyling = False
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        Me.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.DrawFilter = New Controls.DrawFilters.NoFocusRect
    End Sub

    Private Sub ISwitch_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Me.Appearance.Image = My.Resources.btn_off
        Me.CheckedAppearance.Image = My.Resources.btn_on
        Me.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.CheckedAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle

    End Sub

    Private Sub ISwitch_MouseEnter(sender As Object, e As System.EventArgs) Handles Me.MouseEnter
        Me.Appearance.Image = My.Resources.btn_off_hov
        Me.CheckedAppearance.Image = My.Resources.btn_on_hov
        Me.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.CheckedAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle
    End Sub

    Private Sub ISwitch_MouseLeave(sender As Object, e As System.EventArgs) Handles Me.MouseLeave
        Me.Appearance.Image = My.Resources.btn_off
        Me.CheckedAppearance.Image = My.Resources.btn_on
        Me.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.CheckedAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle
    End Sub

End Class
