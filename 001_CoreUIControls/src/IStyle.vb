''' <summary>
''' Holds the shared color palette for the UI controls as read-only shared properties, grouped into
''' base, control and window colors plus a nested Toolbar class for toolbar items, standard menus
''' and MDI menus. Constant colors are set by initializers once, when the type is first used. A few
''' derived properties instead have getters that read another palette entry on each access, so
''' changing a base color in source also moves every color derived from it. For example,
''' BaseBackColor feeds BackColorCaption and Toolbar.BackColor, and BaseForeColor feeds
''' Toolbar.ForeColor and, through it, the toolbar item and menu item fore colors.
''' </summary>
Public Class IStyle

#Region "Color - Base"
    ''' <summary>
    ''' Also used directly as the background of IUserControl and, through BackColorCaption, of the
    ''' explorer bar.
    ''' </summary>
    Public Shared ReadOnly Property BaseBackColor As Color = Color.FromArgb(210, 210, 210)
    Public Shared ReadOnly Property BaseForeColor As Color = Color.Black
    Public Shared ReadOnly Property BaseForeColor2 As Color = Color.FromArgb(70, 70, 70)
#End Region

#Region "Color - Controls"
    ''' <summary>
    ''' Computed rather than stored, so it always equals BaseBackColor instead of holding a copy
    ''' taken at type initialization.
    ''' </summary>
    Public Shared ReadOnly Property BackColorCaption As Color
        Get
            Return BaseBackColor
        End Get
    End Property
    Public Shared ReadOnly Property BackColorStatus As Color = Color.FromArgb(220, 220, 220)
#End Region

#Region "Color - Window"
    Public Shared ReadOnly Property WindowBorderActive As Color = Color.FromArgb(150, 150, 150)
    Public Shared ReadOnly Property WindowBorderInactive As Color = Color.FromArgb(180, 180, 180)
#End Region

#Region "Nested Type: Toolbar"
    ''' <summary>
    ''' Nested so callers write IStyle.Toolbar followed by the member; its derived properties read
    ''' base values from the outer class by qualified name.
    ''' </summary>
    Public Class Toolbar

#Region "Layout"
        Public Shared ReadOnly Property BackColor As Color
            Get
                Return IStyle.BaseBackColor
            End Get
        End Property
        Public Shared ReadOnly Property ForeColor As Color
            Get
                Return IStyle.BaseForeColor
            End Get
        End Property
#End Region

#Region "ToolbarItems"
        ''' <summary>
        ''' Chains through Toolbar.ForeColor to IStyle.BaseForeColor, so it is black unless the base
        ''' fore color changes.
        ''' </summary>
        Public Shared ReadOnly Property ToolbarItemForeColor As Color
            Get
                Return ForeColor
            End Get
        End Property
        Public Shared ReadOnly Property ToolbarItemSeparatorColor As Color = Color.FromArgb(180, 180, 180)

        Public Shared ReadOnly Property ToolbarItemForeColorHotTrack As Color = Color.Black
        Public Shared ReadOnly Property ToolbarItemForeColorPressed As Color = Color.Black

        Public Shared ReadOnly Property ToolbarItemBackColorHotTrack As Color = Color.FromArgb(190, 190, 190)
        Public Shared ReadOnly Property ToolbarItemBackColorPressed As Color = Color.FromArgb(235, 235, 235)

        Public Shared ReadOnly Property ToolbarItemBorderColorHotTrack As Color = Color.FromArgb(170, 170, 170)
        Public Shared ReadOnly Property ToolbarItemBorderColorPressed As Color = Color.FromArgb(160, 160, 160)
#End Region

#Region "Menu"
        Public Shared ReadOnly Property MenuBackColor As Color = Color.White
        Public Shared ReadOnly Property MenuBorderColor As Color = Color.FromArgb(170, 170, 170)

        Public Shared ReadOnly Property MenuIconAreaColor As Color = Color.FromArgb(230, 230, 230)
        Public Shared ReadOnly Property MenuSeparatorColor As Color = Color.FromArgb(230, 230, 230)

        ''' <summary>
        ''' Follows the same chain as ToolbarItemForeColor, so plain menu text and toolbar text
        ''' always share one color.
        ''' </summary>
        Public Shared ReadOnly Property MenuItemForeColor As Color
            Get
                Return ForeColor
            End Get
        End Property
        Public Shared ReadOnly Property MenuItemForeColorHotTrack As Color = Color.Black
        Public Shared ReadOnly Property MenuItemForeColorPressed As Color = Color.Black

        Public Shared ReadOnly Property MenuItemBackColorHotTrack As Color = Color.FromArgb(200, 200, 200)
        Public Shared ReadOnly Property MenuItemBackColorPressed As Color = Color.Transparent

        Public Shared ReadOnly Property MenuItemBorderColorHotTrack As Color = Color.FromArgb(185, 185, 185)
        Public Shared ReadOnly Property MenuItemBorderColorPressed As Color = Color.Transparent
#End Region

#Region "MDI-Menu"
        ''' <summary>
        ''' None of the MDI menu colors reads a base color, so changing BaseBackColor or
        ''' BaseForeColor leaves this dark menu with white text unchanged.
        ''' </summary>
        Public Shared ReadOnly Property MDIMenuBackColor As Color = Color.FromArgb(46, 63, 71)
        Public Shared ReadOnly Property MDIMenuBorderColor As Color = Color.FromArgb(16, 33, 41)

        Public Shared ReadOnly Property MDIMenuIconAreaColor As Color = Color.FromArgb(46, 63, 71)
        Public Shared ReadOnly Property MDIMenuSeparatorColor As Color = Color.FromArgb(66, 83, 91)

        Public Shared ReadOnly Property MDIMenuItemForeColor As Color = Color.White
        Public Shared ReadOnly Property MDIMenuItemForeColorHotTrack As Color = Color.White
        Public Shared ReadOnly Property MDIMenuItemForeColorPressed As Color = Color.White

        Public Shared ReadOnly Property MDIMenuItemBackColorHotTrack As Color = Color.FromArgb(16, 33, 41)
        Public Shared ReadOnly Property MDIMenuItemBackColorPressed As Color = Color.Transparent

        Public Shared ReadOnly Property MDIMenuItemBorderColorHotTrack As Color = Color.FromArgb(16, 33, 41)
        Public Shared ReadOnly Property MDIMenuItemBorderColorPressed As Color = Color.Transparent
#End Region

    End Class
#End Region


End Class
