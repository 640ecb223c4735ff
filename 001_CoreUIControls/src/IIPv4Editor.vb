Imports Infragistics.Win.UltraWinMaskedEdit

Public Class IIPv4Editor
    Inherits UltraMaskedEdit
    Implements IKeyboardNavigationSupport

    Public Sub New()
        ' Both copying and display keep literals and prompt characters, so the dots stay in
        ' clipboard text and on screen.
        Me.ClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeBoth
        Me.DisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeBoth
        Me.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.IPv4
        ' The dots are escaped literals, and each nnn section alone would accept up to 999.
        Me.InputMask = "nnn\.nnn\.nnn\.nnn"
        Me.Location = New System.Drawing.Point(92, 102)
        Me.MaxValue = "255.255.255.255"
        Me.Name = "UltraMaskedEdit1"
        Me.NullText = ""
        Me.Size = New System.Drawing.Size(112, 20)
        Me.SpinButtonDisplayStyle = Infragistics.Win.SpinButtonDisplayStyle.OnRight
        Me.SpinButtonStyle = Infragistics.Win.UIElementButtonStyle.OfficeXPButton
        Me.TabIndex = 0
        ' The starting text is only the three dot literals, so every number section begins empty.
        Me.Text = "..."
        Dim section As SectionBase
        ' This loop runs after InputMask is assigned, so Sections holds the sections that mask
        ' defines, and the type test skips literal sections.
        For Each section In Me.Sections
            If TypeOf section Is NumberSection Then
                ' Each octet is capped at 255 on its own, alongside the whole-address MaxValue
                ' above.
                DirectCast(section, NumberSection).MaxValue = CDec(255)
            End If

        Next section
    End Sub
    ''' <summary>Keyboard navigation: the editor (or a part of it) holds the focus.</summary>
    Private ReadOnly Property IKeyboardNavigationSupport_Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            Return Me.ContainsFocus
        End Get
    End Property

    Private ReadOnly Property IKeyboardNavigationSupport_CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            ' The interface member is named apart from the inherited CanFocus, so it can forward
            ' to that property without a name clash.
            Return Me.CanFocus
        End Get
    End Property

End Class
