' Picks the bitmaps and colours that skin the main MDI window according to the licence level, with
' one shared read-only property per surface. Each property reads
' Ixleza.ERP.Session.Info.Licence.LicenceLevel again on every get and caches nothing, so a change
' of level shows on the next read. The exception is the parameterised background overload, which
' takes the level from its caller. Each Select Case ends with a fallback return that repeats the
' DEMO choice, and REGIONAL gets the same result as DEMO in every property. IMDISeparator is
' derived from IMDIBackColor, and the parameterless background forwards to its parameterised twin.
Namespace Graphic
Public Class ImageResources
    Public Shared ReadOnly Property IMDIMainWindowLogo As System.Drawing.Bitmap
        Get
            ' DEMO, CLIENT and REGIONAL get the same logo. Only FENBEVAN gets a different one.
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.logo_ixleza
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.fenbevan_logo
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.logo_ixleza
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.logo_ixleza


            End Select
            ' Reached only when the level matches none of the four Case labels, so the window
            ' still gets the default logo.
            Return My.Resources.logo_ixleza
        End Get
    End Property

    ''' <summary>
    ''' Takes the level as an argument rather than reading the session, so a caller can fetch any
    ''' level's background without touching the session. CLIENT gets bg_red here, while every other
    ''' bitmap surface in this class gives CLIENT main_red_bg.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainWindowsBackgroundImage(ByVal Level As Ixleza.ERP.Licencing.LicenceLevels) As System.Drawing.Bitmap
        Get
            Select Case Level
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.bg_red
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            ' Fallback for a level matched by no Case, the same bitmap as DEMO and REGIONAL.
            Return My.Resources.base_bg
        End Get
    End Property

    Public Shared ReadOnly Property IMDIMainWindowsBackgroundImage As Drawing.Bitmap
        Get
            ' Overload resolution sends this to the parameterised property, so the two always
            ' agree for the current session level. A change to the mapping belongs only in the
            ' overload.
            Return IMDIMainWindowsBackgroundImage(Ixleza.ERP.Session.Info.Licence.LicenceLevel)
        End Get
    End Property

    ''' <summary>
    ''' Differs from IMDIMainWindowsBackgroundImage only for CLIENT, which gets main_red_bg here
    ''' instead of bg_red.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainWindowsBordersBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel

                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property
    ''' <summary>
    ''' Same mapping as IMDIMainWindowsBordersBackgroundImage, but kept separate, so editing one
    ''' surface's case leaves the other unchanged.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFromTabControlerBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as the tab controller background. A change meant for both must be made in each.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFromTabSubControlerBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property

    ''' <summary>
    ''' Same per-level choice as the other main_red_bg surfaces: base_bg by default, bg_green for
    ''' FENBEVAN.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormMenuHolderBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property


    ''' <summary>
    ''' FENBEVAN uses the same menu image as DEMO here, not bg_green. Only CLIENT differs.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormMenuBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.S_menu_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.S_menu_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.S_menu_bg
            End Select
            Return My.Resources.S_menu_bg
        End Get
    End Property


    ''' <summary>
    ''' Identical mapping to IMDIMainFormMenuBackgroundImage, so the FENBEVAN exception noted there
    ''' applies to the header as well.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormMenuHeaderBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.S_menu_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.S_menu_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.S_menu_bg
            End Select
            Return My.Resources.S_menu_bg
        End Get
    End Property

    ''' <summary>
    ''' Matches IMDIMainFormMenuBorderColor at every level. For CLIENT it is (171,0,28), and for all
    ''' others it is (49,64,73).
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormMenuItemAreaBackgroundColor As System.Drawing.Color
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return Drawing.Color.FromArgb(49, 64, 73)
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return Drawing.Color.FromArgb(49, 64, 73)
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return Drawing.Color.FromArgb(171, 0, 28)
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return Drawing.Color.FromArgb(49, 64, 73)

            End Select
            ' Fallback equals the DEMO colour, so an unlisted level is coloured as DEMO.
            Return Drawing.Color.FromArgb(49, 64, 73)
        End Get
    End Property

    ''' <summary>
    ''' Same values as IMDIMainFormMenuItemAreaBackgroundColor case for case. Changing one without
    ''' the other makes the border and item area differ.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormMenuBorderColor As System.Drawing.Color
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return Drawing.Color.FromArgb(49, 64, 73)
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return Drawing.Color.FromArgb(49, 64, 73)
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return Drawing.Color.FromArgb(171, 0, 28)
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return Drawing.Color.FromArgb(49, 64, 73)
            End Select
            Return Drawing.Color.FromArgb(49, 64, 73)
        End Get
    End Property

    ''' <summary>
    ''' For DEMO, FENBEVAN and REGIONAL this is the menu area colour plus 40 per channel: (49,64,73)
    ''' becomes (89,104,113). CLIENT does not follow that rule: (140,0,0) against (171,0,28).
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormMenuConnectorColor As System.Drawing.Color
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return Drawing.Color.FromArgb(89, 104, 113)
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return Drawing.Color.FromArgb(89, 104, 113)
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return Drawing.Color.FromArgb(140, 0, 0)
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return Drawing.Color.FromArgb(89, 104, 113)
            End Select
            ' Fallback follows the +40 rule from the summary, not the CLIENT value.
            Return Drawing.Color.FromArgb(89, 104, 113)
        End Get
    End Property

    ''' <summary>
    ''' Uses the shared mapping: base_bg for DEMO, REGIONAL and fallback, bg_green for FENBEVAN,
    ''' main_red_bg for CLIENT.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormPanelBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property

    ''' <summary>
    ''' Also the source of IMDISeparator, so changing a value here moves the separator colour for
    ''' that level too.
    ''' </summary>
    Public Shared ReadOnly Property IMDIBackColor As System.Drawing.Color
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return System.Drawing.Color.FromArgb(46, 63, 71)
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return System.Drawing.Color.FromArgb(85, 121, 0)
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return System.Drawing.Color.FromArgb(191, 10, 48)
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return System.Drawing.Color.FromArgb(46, 63, 71)

            End Select
            ' Fallback repeats the DEMO colour. IMDISeparator derives (41,58,66) from it.
            Return Drawing.Color.FromArgb(46, 63, 71)
        End Get
    End Property

    ''' <summary>
    ''' For CLIENT this is the same colour as IMDIBackColor. DEMO and REGIONAL use a darker shade,
    ''' (31,43,49) against (46,63,71). FENBEVAN uses a lighter one, 40 higher in red and green.
    ''' </summary>
    Public Shared ReadOnly Property IMDIBackColorStatus As System.Drawing.Color
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return System.Drawing.Color.FromArgb(31, 43, 49)
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return System.Drawing.Color.FromArgb(125, 161, 7)
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return System.Drawing.Color.FromArgb(191, 10, 48)
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return System.Drawing.Color.FromArgb(31, 43, 49)

            End Select
            ' Fallback repeats the DEMO and REGIONAL status shade, not IMDIBackColor.
            Return System.Drawing.Color.FromArgb(31, 43, 49)
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as the panel background, so the two surfaces match at every level unless one is
    ''' edited alone.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormControlPanelBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property

    ''' <summary>
    ''' Follows the shared bitmap mapping. DEMO, REGIONAL and the fallback all yield base_bg.
    ''' </summary>
    Public Shared ReadOnly Property IMDIMainFormHorizontalSplitterBackgroundImage As Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.base_bg

                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.base_bg
            End Select
            Return My.Resources.base_bg
        End Get
    End Property

    ''' <summary>
    ''' DEMO, REGIONAL and the fallback use status_bg here rather than the base_bg used by the other
    ''' surfaces. FENBEVAN and CLIENT keep their usual bitmaps.
    ''' </summary>
    Public  Shared ReadOnly Property IMDIStatusBarBackgroundImage As System.Drawing.Bitmap
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return My.Resources.status_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return My.Resources.bg_green
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return My.Resources.main_red_bg
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return My.Resources.status_bg
            End Select
            Return My.Resources.status_bg
        End Get
    End Property

    ''' <summary>
    ''' FENBEVAN and CLIENT use named colours. The other levels and the fallback use the same
    ''' explicit grey.
    ''' </summary>
    Public Shared ReadOnly Property IMDIStatusBarProgressBorder As System.Drawing.Color
        Get
            Select Case Ixleza.ERP.Session.Info.Licence.LicenceLevel
                Case Ixleza.ERP.Licencing.LicenceLevels.DEMO
                    Return System.Drawing.Color.FromArgb(30, 30, 30)
                Case Ixleza.ERP.Licencing.LicenceLevels.FENBEVAN
                    Return System.Drawing.Color.DarkSeaGreen
                Case Ixleza.ERP.Licencing.LicenceLevels.CLIENT
                    Return System.Drawing.Color.DarkRed
                Case Ixleza.ERP.Licencing.LicenceLevels.REGIONAL
                    Return System.Drawing.Color.FromArgb(30, 30, 30)
            End Select
            ' Fallback is the same grey as DEMO and REGIONAL.
            Return System.Drawing.Color.FromArgb(30, 30, 30)
        End Get
    End Property

    Public Shared ReadOnly Property IMDISeparator As System.Drawing.Color
        Get
            ' Amount subtracted from each channel to give a slightly darker shade of
            ' IMDIBackColor.
            Dim c As Integer = 5
            ' Each channel is lowered by c and floored at 0, because FromArgb throws on a negative
            ' component. For DEMO, (46,63,71) becomes (41,58,66). For FENBEVAN, (85,121,0) becomes
            ' (80,116,0), since blue 0 is not above 5. A channel of exactly 5 takes the else
            ' branch and still gives 0. IMDIBackColor is read three times, and each read evaluates
            ' the session level again.
            Return System.Drawing.Color.FromArgb(If(IMDIBackColor.R > c, IMDIBackColor.R - c, 0), If(IMDIBackColor.G > c, IMDIBackColor.G - c, 0), If(IMDIBackColor.B > c, IMDIBackColor.B - c, 0))
        End Get
    End Property


End Class
End Namespace
