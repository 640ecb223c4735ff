' Draws the main MDI window's top panel: a left-to-right row of shortcut buttons followed by an
' e-shop info control, a search box pinned to the right edge, and five drop-down menu captions
' painted directly on the panel along its bottom right. The caption rectangles are recomputed from
' the current text, font and panel size on every access, and the same rectangles drive painting,
' mouse hit-testing and where toolbar popups open, so changing a caption or the size moves all
' three together. Translate fills the captions from the translator, and a Ctrl+left click on a
' caption opens the translation dialog instead of a popup when on-demand translation is on. Clicks
' from the button list go first to extension handlers through IMDIFormControlPanelExtensionSupport
' and reach the public ClickButton event only if none marks them handled. MainToolbar must be
' assigned before a caption click can show a menu, and the Menu*Key properties choose which popup
' it shows.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Core.UI.Controls.IMDIFormMainPanelButtonList
Imports Infragistics.Win.UltraWinToolbars
Imports Ixleza.ERP.Licencing
Imports System.ComponentModel
Imports Ixleza.ERP

''' <summary>
''' The panel expects to be parented by an IMDIForm, because its ParentChanged handler converts
''' Parent to that type.
''' </summary>
Public Class IMDIFormMainPanel
    Inherits Control
    Implements ITranslatable
    Implements ILicenceDependent
    Implements Infragistics.Win.UltraWinDock.IDockingArea
    Implements IMDIFormControlPanelExtensionSupport

    ''' <summary>
    ''' All members are set before Render runs, because Render adds BtnEshopInfo and TxtMainSearch
    ''' to Controls and lays them out, so both must already exist. The menu captions start blank and
    ''' are filled only by Translate or the translation dialog; the *Default values are only the
    ''' fallbacks Translate passes to the translator.
    ''' </summary>
    Sub New()
        MyBase.New()
        '--- Standardni set
        AutoTranslate = True
        LicenceLevel = LicenceLevels._default
        LicencesAllowed = New List(Of LicenceLevels)

        iButtons = New IMDIFormMainPanelButtonList(Me)
        BtnEshopInfo = New MainPanelEshopInfo
        TxtMainSearch = New IMDIFormMainPanelSearchBox
        MainToolbar = Nothing
        ParentForm = Nothing

        ' With the height forced to 83 in Layout, these put the caption row at y 48 (83 - 35),
        ' make each caption rectangle 25 pixels wider than its text, and keep the rightmost
        ' caption 50 pixels from the right edge.
        RGMenuOffset = 50
        RGMenuSpacing = 25
        RGMenuHeight = 35
        MenuHelpDefault = "Nápověda"
        MenuViewDefault = "Zobrazit"
        MenuToolsDefault = "Nástroje"
        MenuPanelsDefault = "Panely"
        MenuProgramDefault = "Program"
        MenuHelp = ""
        MenuView = ""
        MenuTools = ""
        MenuPanels = ""
        MenuProgram = ""
        MenuHelpKey = ""
        MenuViewKey = ""
        MenuToolsKey = ""
        MenuPanelsKey = ""
        MenuProgramKey = ""

        ' ResizeRedraw is needed because the captions are positioned from Width; without it a
        ' resize would leave them painted at their old places. The double-buffer flags reduce
        ' flicker while the panel repaints.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, False)
        Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ' Written through MyBase because the shadowed BackColor below is read-only.
        MyBase.BackColor = Graphic.ImageResources.IMDIBackColor

        Me.BtnEshopInfo.Text = "Eshop: 50"

        'pocatky dynamickeho menu
        Me.Render()
    End Sub
    ''' <summary>
    ''' Shadowing hides these from the designer and from code typed as IMDIFormMainPanel; through a
    ''' plain Control reference the base properties are still reachable.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Shadows ReadOnly Property BackgroundImage() As Image
        Get
            Return Nothing
        End Get
    End Property
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Shadows ReadOnly Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
    End Property
#Region "Docking"
    Public ReadOnly Property PriorityLevel As Integer Implements Infragistics.Win.UltraWinDock.IDockingArea.PriorityLevel
        Get
            Return 1000
        End Get
    End Property
#End Region
#Region "Dynamic menu"
    ''' <summary>
    ''' Adds the two owned child controls, then runs the layout once.
    ''' </summary>
    Private Sub Render()
        Me.Controls.Add(Me.BtnEshopInfo)
        Me.Controls.Add(Me.TxtMainSearch)

        Reposition()

    End Sub
    ''' <summary>
    ''' Lays the buttons out left to right at y 9, starting at x 13, each visible one advancing x by
    ''' its width plus a 10-pixel gap. A hidden button still gets Left = x but does not advance it,
    ''' so the next visible one takes its slot: with Home 80 wide and visible at 13 and Dashboard
    ''' hidden, Scheduler lands at 103. Visibility is read only when this runs, so it must be run
    ''' again after any Visible change; each run also reassigns the shortcuts.
    ''' </summary>
    Private Sub Reposition()
        'dynamicky renderne a repozicionuje prvky pokud nejsou viditelne

        'Home
        Dim x = 13
        With Buttons.Home
            .Shortcut = Keys.F1
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'Dashboard
        With Buttons.Dashboard
            .Shortcut = Keys.F2
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'Scheduler
        With Buttons.Scheduler
            .Shortcut = Keys.F3
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'Callendar
        With Buttons.Calendar
            .Shortcut = Keys.F4
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'MessageCenter
        With Buttons.MessageCenter
            .Shortcut = Keys.M
            .ShortcutControl = True
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'Sellmanager
        With Buttons.Sellmanager
            .Shortcut = Keys.P
            .ShortcutControl = True
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'Favorites
        With Buttons.Favorites
            ' Favorites and Catalogs get ShortcutControl but no Shortcut key here, so their key is
            ' whatever the button list already holds.
            .ShortcutControl = True
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With
        'Catalogs
        With Buttons.Catalogs
            .ShortcutControl = True
            .Top = 9
            .Left = x
            If .Visible Then x += .Width + 10
        End With

        'E-shop
        With Me.BtnEshopInfo
            .Shortcut = Shortcut.CtrlE
            .ShortcutControl = True
            .Top = 9
            .Left = x
            .LicenceLevel = RGMenuProgram.Left
            If .Visible Then x += .Width + 10
        End With

        ' The search box is placed from the right edge instead: with Width 1000 and a 200-wide
        ' box, Left = 1000 - 200 - 20 = 780, and the right anchor keeps that 20-pixel gap as the
        ' panel is resized.
        With Me.TxtMainSearch
            .Anchor = AnchorStyles.Right + AnchorStyles.Top
            .Top = 15
            .Left = Me.Width - .Width - 20
        End With
    End Sub
    ''' <summary>
    ''' Forces a fixed height of 83 on every layout pass, whatever the container asks for; the
    ''' caption rectangles hang off this bottom edge. The next pass finds the height unchanged.
    ''' </summary>
    Private Sub IMDIFormMainPanel_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        'pocatky dynamickeho menu
        Me.Height = 83
    End Sub


#End Region
#Region "Licencing"
    Public Property LicenceLevel As LicenceLevels
    Public Property LicencesAllowed As List(Of LicenceLevels)
    ''' <summary>
    ''' Hides the e-shop control when its required level is above the session licence level, then
    ''' reruns the layout. It only ever hides: nothing here sets Visible back to True, and the
    ''' panel's own LicenceLevel and LicencesAllowed are not consulted.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.BtnEshopInfo.LicenceLevel > Session.Info.Licence.LicenceLevel Then
            Me.BtnEshopInfo.Visible = False
        End If
        Reposition()
    End Sub
    ''' <summary>
    ''' Shadows Control.Visible so the interface member maps straight onto the base property.
    ''' </summary>
    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property
#End Region
#Region "Translation"
    Public Property AutoTranslate() As Boolean
    ''' <summary>
    ''' Runs only at run time and only when AutoTranslate is set. Each caption is looked up by its
    ''' key under this control's location, with its *Default text as the fallback; the *Key popup
    ''' properties are not touched. New texts change the caption widths, so Invalidate(True)
    ''' repaints the panel and its children after the button images are rebuilt.
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate
        If Not Me.DesignMode And Me.AutoTranslate Then
            Me.MenuHelp = Culture.Translation.Translator.LoadObject(Me.IxlezaLocation, "MenuHelp", MenuHelpDefault)
            Me.MenuPanels = Culture.Translation.Translator.LoadObject(Me.IxlezaLocation, "MenuPanels", MenuPanelsDefault)
            Me.MenuProgram = Culture.Translation.Translator.LoadObject(Me.IxlezaLocation, "MenuProgram", MenuProgramDefault)
            Me.MenuTools = Culture.Translation.Translator.LoadObject(Me.IxlezaLocation, "MenuTools", MenuToolsDefault)
            Me.MenuView = Culture.Translation.Translator.LoadObject(Me.IxlezaLocation, "MenuView", MenuViewDefault)

            Me.Buttons.RenderImages()
            Me.Invalidate(True)
        End If
    End Sub
#End Region
#Region "Editor builder support"
    ''' <summary>
    ''' The list is created in the constructor with this panel passed in; WithEvents routes its
    ''' ClickButton event into iButtons_ClickButton.
    ''' </summary>
    Private WithEvents iButtons As IMDIFormMainPanelButtonList
    ''' <summary>
    ''' Content serialization makes the designer save the buttons' settings inside the panel rather
    ''' than replace the list object.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Buttons As IMDIFormMainPanelButtonList
        Get
            Return Me.iButtons
        End Get
    End Property
#End Region
#Region "Click handlers"
    Public Event ClickButton(ByVal Btn As IMDIFormMainPanelButton)
    ''' <summary>
    ''' Extension handlers get the first chance: EventHandled starts False, and the public
    ''' ClickButton fires only if it is still False after the interface event returns. With no
    ''' extension subscribers the flag stays False and every click reaches ClickButton.
    ''' </summary>
    Private Sub iButtons_ClickButton(ByVal Btn As IMDIFormMainPanelButton) Handles iButtons.ClickButton
        Dim EventHandled As Boolean = False
        RaiseEvent IMDIFormControlPanelExtensionSupport_ClickButton(Btn, EventHandled)
        If Not EventHandled Then
            RaiseEvent ClickButton(Btn)
        End If
    End Sub
#End Region
#Region "Members"
    Friend WithEvents BtnEshopInfo As MainPanelEshopInfo
    Friend WithEvents TxtMainSearch As IMDIFormMainPanelSearchBox
    Public Property MainToolbar As IToolbar
    Private WithEvents ParentForm As IForm
    Public Event ShowEshopOrders()
#End Region
#Region "Friend members"
    ''' <summary>
    ''' Pass-through to the e-shop control's own level, which ValidateLicenceLevel compares with the
    ''' session licence.
    ''' </summary>
    Public Property LicenceLevelEshopInfo As LicenceLevels
        Get
            Return BtnEshopInfo.LicenceLevel
        End Get
        Set(ByVal value As LicenceLevels)
            BtnEshopInfo.LicenceLevel = value
        End Set
    End Property
    Public ReadOnly Property EshopInfo As MainPanelEshopInfo
        Get
            Return Me.BtnEshopInfo
        End Get
    End Property
#End Region

#Region "Menu a Lokalizace Panely Ostatni POC dna 8.9.2020"
    Public Property RGMenuOffset As Integer
    Public Property RGMenuSpacing As Integer
    Public Property RGMenuHeight As Integer
    Public Property MenuHelpDefault As String
    Public Property MenuViewDefault As String
    Public Property MenuToolsDefault As String
    Public Property MenuPanelsDefault As String
    Public Property MenuProgramDefault As String

    ''' <summary>
    ''' Caption texts that are measured and painted; widths, and therefore all caption positions,
    ''' follow them.
    ''' </summary>
    Public Property MenuHelp As String
    Public Property MenuView As String
    Public Property MenuTools As String
    Public Property MenuPanels As String
    Public Property MenuProgram As String
    ''' <summary>
    ''' Popup keys passed to MainToolbar.ShowPopup; they are independent of the caption texts, so
    ''' translating a caption does not change which popup opens.
    ''' </summary>
    Public Property MenuHelpKey As String
    Public Property MenuViewKey As String
    Public Property MenuToolsKey As String
    Public Property MenuPanelsKey As String
    Public Property MenuProgramKey As String
    ''' <summary>
    ''' Help is the rightmost caption: x = Width - RGMenuOffset - w. With Width 1000, a 40-pixel
    ''' text and the defaults, w = 65, x = 885, and y = 83 - 35 = 48.
    ''' </summary>
    Public ReadOnly Property RGMenuHelp As Rectangle
        Get
            Dim w As Integer = MeasureMenuText(MenuHelp) + RGMenuSpacing
            Dim x As Integer = Me.Width - RGMenuOffset - w
            Return New Rectangle(x, Me.Height - RGMenuHeight, w, RGMenuHeight)
        End Get
    End Property
    ''' <summary>
    ''' Each caption further left also subtracts the widths of every caption to its right, so the
    ''' rectangles abut: a 55-pixel View text gives w = 80 and x = 1000 - 50 - 80 - 65 = 805, ending
    ''' exactly at Help's left edge of 885. Every access remeasures the text, and each getter calls
    ''' all those to its right.
    ''' </summary>
    Public ReadOnly Property RGMenuView As Rectangle
        Get
            Dim w As Integer = MeasureMenuText(MenuView) + RGMenuSpacing
            Dim x As Integer = Me.Width - RGMenuOffset - w - RGMenuHelp.Width
            Return New Rectangle(x, Me.Height - RGMenuHeight, w, RGMenuHeight)
        End Get
    End Property
    Public ReadOnly Property RGMenuTools As Rectangle
        Get
            Dim w As Integer = MeasureMenuText(MenuTools) + RGMenuSpacing
            Dim x As Integer = Me.Width - RGMenuOffset - w - RGMenuHelp.Width - RGMenuView.Width
            Return New Rectangle(x, Me.Height - RGMenuHeight, w, RGMenuHeight)
        End Get
    End Property
    Public ReadOnly Property RGMenuPanels As Rectangle
        Get
            Dim w As Integer = MeasureMenuText(MenuPanels) + RGMenuSpacing
            Dim x As Integer = Me.Width - RGMenuOffset - w - RGMenuHelp.Width - RGMenuView.Width - RGMenuTools.Width
            Return New Rectangle(x, Me.Height - RGMenuHeight, w, RGMenuHeight)
        End Get
    End Property
    ''' <summary>
    ''' Program is the leftmost caption; its x depends on the four others, so changing any caption
    ''' shifts it.
    ''' </summary>
    Public ReadOnly Property RGMenuProgram As Rectangle
        Get
            Dim w As Integer = MeasureMenuText(MenuProgram) + RGMenuSpacing
            Dim x As Integer = Me.Width - RGMenuOffset - w - RGMenuHelp.Width - RGMenuView.Width - RGMenuTools.Width - RGMenuPanels.Width
            Return New Rectangle(x, Me.Height - RGMenuHeight, w, RGMenuHeight)
        End Get
    End Property
    ''' <summary>
    ''' Clicking the e-shop control only raises ShowEshopOrders; the panel does nothing else with
    ''' the click.
    ''' </summary>
    Private Sub BtnEshopInfo_Click(sender As Object, e As EventArgs) Handles BtnEshopInfo.Click
        RaiseEvent ShowEshopOrders()
    End Sub
    ''' <summary>
    ''' Hit-tests the captions from left to right. Rectangle.Contains excludes the right edge, so
    ''' adjacent rectangles never both match; in the example, x = 885 falls in Help only. A left
    ''' click with exactly Ctrl held opens the translation dialog, but only in on-demand translation
    ''' mode; outside that mode such a click returns without showing a popup. Any other click,
    ''' including a right click or a Ctrl+Shift click, opens the caption's popup.
    ''' </summary>
    Private Sub IMDIFormMainPanel_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If RGMenuProgram.Contains(e.Location) Then
            Dim rp As Rectangle = RGMenuProgram
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                If Not Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Return
                Dim f As New frmTranslator(Me, "MenuProgram", Me.MenuProgram)
                ' On OK the caption is reloaded through LoadObjectOnDemand for the active language
                ' instead of being read from the dialog.
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.MenuProgram = Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "MenuProgram", Me.MenuProgram, Culture.Translation.Translator.ActiveLanguage, True)
                End If
                ' The modal form is disposed by hand, since a form shown with ShowDialog is not
                ' disposed when it closes.
                f.Dispose()
            Else
                ' The popup opens at the caption's bottom-left corner, converted to screen
                ' coordinates; with Program at x 600 the client point is (600, 83).
                Dim p As New Point(rp.Left, rp.Top + rp.Height)
                If MainToolbar Is Nothing Then
                    ' With no MainToolbar assigned, a caption click only shows a message box.
                    MsgBox("Main toolbar not set")
                Else
                    MainToolbar.ShowPopup(MenuProgramKey, Me.PointToScreen(p))
                End If
            End If
        ElseIf RGMenuPanels.Contains(e.Location) Then
            Dim rp As Rectangle = RGMenuPanels
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                If Not Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Return
                Dim f As New frmTranslator(Me, "MenuPanels", Me.MenuPanels)
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.MenuPanels = Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "MenuPanels", Me.MenuPanels, Culture.Translation.Translator.ActiveLanguage, True)
                End If
                f.Dispose()
            Else
                Dim p2 As New Point(rp.Left, rp.Top + rp.Height)
                If MainToolbar Is Nothing Then
                    MsgBox("Main toolbar not set")
                Else
                    Me.MainToolbar.ShowPopup(Me.MenuPanelsKey, Me.PointToScreen(p2))
                End If
            End If
        ElseIf RGMenuTools.Contains(e.Location) Then
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                If Not Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Return
                Dim f As New frmTranslator(Me, "MenuTools", Me.MenuTools)
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.MenuTools = Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "MenuTools", Me.MenuTools, Culture.Translation.Translator.ActiveLanguage, True)
                End If
                f.Dispose()
            Else
                Dim rt As Rectangle = RGMenuTools
                Dim p As New Point(rt.Left, rt.Top + rt.Height)
                If MainToolbar Is Nothing Then
                    MsgBox("Main toolbar not set")
                Else
                    Me.MainToolbar.ShowPopup(MenuToolsKey, Me.PointToScreen(p))
                End If
            End If
        ElseIf RGMenuView.Contains(e.Location) Then
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                If Not Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Return
                Dim f As New frmTranslator(Me, "MenuView", Me.MenuView)
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.MenuView = Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "MenuView", Me.MenuView, Culture.Translation.Translator.ActiveLanguage, True)
                End If
                f.Dispose()
            Else
                Dim rt As Rectangle = RGMenuView
                Dim p As New Point(rt.Left, rt.Top + rt.Height)
                If MainToolbar Is Nothing Then
                    MsgBox("Main toolbar not set")
                Else
                    Me.MainToolbar.ShowPopup(MenuViewKey, Me.PointToScreen(p))
                End If
            End If
        ElseIf RGMenuHelp.Contains(e.Location) Then
            If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                If Not Culture.Translation.Translator.EnableTranslationMode = Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Return
                Dim f As New frmTranslator(Me, "MenuHelp", Me.MenuHelp)
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.MenuHelp = Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation, "MenuHelp", Me.MenuHelp, Culture.Translation.Translator.ActiveLanguage, True)
                End If
                f.Dispose()
            Else
                Dim rt As Rectangle = RGMenuHelp
                Dim p As New Point(rt.Left, rt.Top + rt.Height)
                If MainToolbar Is Nothing Then
                    MsgBox("Main toolbar not set")
                Else
                    Me.MainToolbar.ShowPopup(MenuHelpKey, Me.PointToScreen(p))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws each caption right-aligned in its rectangle, then the menu_rozbalit bitmap 3 pixels
    ''' past that rectangle's right edge at y = top + 14, which is 62 with the defaults. Because the
    ''' text is right-aligned and each rectangle is RGMenuSpacing wider than its text, one caption's
    ''' bitmap lands in the empty left part of the next caption's rectangle, and Help's bitmap lands
    ''' in the RGMenuOffset margin.
    ''' </summary>
    Private Sub IMDIFormMainPanel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality
        Using f As Font = GetMenuFont()
            TextRenderer.DrawText(e.Graphics, MenuHelp, f, RGMenuHelp, Color.White, GetMenuFlags)
            TextRenderer.DrawText(e.Graphics, MenuView, f, RGMenuView, Color.White, GetMenuFlags)
            TextRenderer.DrawText(e.Graphics, MenuTools, f, RGMenuTools, Color.White, GetMenuFlags)
            TextRenderer.DrawText(e.Graphics, MenuPanels, f, RGMenuPanels, Color.White, GetMenuFlags)
            TextRenderer.DrawText(e.Graphics, MenuProgram, f, RGMenuProgram, Color.White, GetMenuFlags)
            Using away As Bitmap = My.Resources.menu_rozbalit
                Dim xa As Integer = 3
                Dim ya As Integer = RGMenuHelp.Top + 14
                e.Graphics.DrawImageUnscaled(away, RGMenuHelp.Left + RGMenuHelp.Width + xa, ya)
                e.Graphics.DrawImageUnscaled(away, RGMenuView.Left + RGMenuView.Width + xa, ya)
                e.Graphics.DrawImageUnscaled(away, RGMenuTools.Left + RGMenuTools.Width + xa, ya)
                e.Graphics.DrawImageUnscaled(away, RGMenuPanels.Left + RGMenuPanels.Width + xa, ya)
                e.Graphics.DrawImageUnscaled(away, RGMenuProgram.Left + RGMenuProgram.Width + xa, ya)
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Returns a new Font on every call; the caller owns it and must dispose it, as Paint and
    ''' MeasureMenuText do with Using.
    ''' </summary>
    Private Function GetMenuFont() As Font
        Dim aFontStyle As FontStyle = FontStyle.Regular
        Return New Font("Calibri", 10, aFontStyle, GraphicsUnit.Point)
    End Function
    ''' <summary>
    ''' Uses the same font and flags as Paint so the rectangle widths match the painted text; the
    ''' panel size is passed as the proposed layout area.
    ''' </summary>
    Private Function MeasureMenuText(ByVal text As String) As Integer
        Using f As Font = GetMenuFont()
            Return TextRenderer.MeasureText(text, f, Me.Size, GetMenuFlags).Width
        End Using
    End Function
    Private Function GetMenuFlags() As TextFormatFlags
        Return TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
    End Function
#End Region

#Region "MainForm Captures"
    Private WithEvents MainForm As IMDIForm
    ''' <summary>
    ''' The assignment converts Parent to IMDIForm, so a parent of any other type fails at run time;
    ''' when the parent is removed, MainForm keeps its old value. KeyPreview makes the form receive
    ''' keystrokes before its focused child.
    ''' </summary>
    Private Sub IMDIFormCaption_ParentChanged(sender As Object, e As System.EventArgs) Handles MyBase.ParentChanged
        If Me.Parent IsNot Nothing Then
            Me.MainForm = Me.Parent
            Me.MainForm.KeyPreview = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Interface views over the panel's own Visible, Buttons and Reposition, so extension code can
    ''' change button visibility and rerun the layout without reaching private members.
    ''' </summary>
    Private Property IMDIFormControlPanelExtensionSupport_Visible As Boolean Implements IMDIFormControlPanelExtensionSupport.Visible
        Get
            Return Me.Visible
        End Get
        Set(value As Boolean)
            Me.Visible = value
        End Set
    End Property

    Private ReadOnly Property IMDIFormControlPanelExtensionSupport_Buttons As IMDIFormMainPanelButtonList Implements IMDIFormControlPanelExtensionSupport.Buttons
        Get
            Return Me.Buttons
        End Get
    End Property

    Private Sub IMDIFormControlPanelExtensionSupport_Reposition() Implements IMDIFormControlPanelExtensionSupport.Reposition
        Me.Reposition()
    End Sub


    ''' <summary>
    ''' Raised only from iButtons_ClickButton; the flag passed with it decides whether ClickButton
    ''' follows.
    ''' </summary>
    Private Event IMDIFormControlPanelExtensionSupport_ClickButton As IMDIFormControlPanelExtensionSupport.ClickButtonEventHandler Implements IMDIFormControlPanelExtensionSupport.ClickButton

    ''' <summary>
    ''' Image-backed control that draws one of three state images unscaled at its top-left corner
    ''' and writes Text over it in white. It also listens to the shared style notifier and repaints
    ''' whenever the style changes.
    ''' </summary>
    Public Class MainPanelEshopInfo
        Inherits System.Windows.Forms.Control
        Public Enum ButtonState As Integer
            base = 1
            hover = 2
            pressed = 3
        End Enum
        Private WithEvents StyleControlEvents As IMDIStyle.StyleControl
        Private Sub StyleControlEvents_StyleChanged() Handles StyleControlEvents.StyleChanged
            MyBase.Invalidate()
        End Sub
        ''' <summary>
        ''' Clearing the WithEvents field detaches the handler, so the shared style notifier no
        ''' longer holds a delegate to this disposed control.
        ''' </summary>
        Private Sub MeDisposed() Handles Me.Disposed
            Me.StyleControlEvents = Nothing
        End Sub
        Private WithEvents BtnShow As IFormButton
        Public Property Image As Image
        Public Property ImageHover As Image
        Public Property ImagePressed As Image
        Public Property Shortcut As Shortcut
        Public Property ShortcutControl As Boolean
        ''' <summary>
        ''' Invalidates on set so the new text is painted without waiting for another repaint.
        ''' </summary>
        Public Shadows Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                MyBase.Invalidate()
            End Set
        End Property
        Public Property LicenceLevel As LicenceLevels
        Private Property IsPressed As Boolean
        Private Property IsHovered As Boolean
        Private Property iSelectionState As ButtonSelectionStates
        Public Property Selected As ButtonSelectionStates
            Get
                Return iSelectionState
            End Get
            Set(ByVal value As ButtonSelectionStates)
                iSelectionState = value
                Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' The defaults give a 120 x 28 control with no images, so until images are assigned only
        ''' the text is painted.
        ''' </summary>
        Sub New()
            MyBase.New()

            Me.StyleControlEvents = IMDIStyle.StyleControlEvents
            Me.BtnShow = New IFormButton

            '--- Standardni set
            Image = Nothing
            ImageHover = Nothing
            ImagePressed = Nothing
            Shortcut = Shortcut.None
            ShortcutControl = False
            LicenceLevel = LicenceLevels._default
            IsPressed = False
            IsHovered = False
            iSelectionState = ButtonSelectionStates._base

            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
            Me.BtnShow.Dock = DockStyle.Right
            Me.BtnShow.ColorModel = IFormButton.ColorModels.SeaGrass
            Me.BtnShow.Width = 35
            Me.BtnShow.Text = "..."

            Me.Padding = New Padding(0, 0, 0, 5)

            Me.Width = 120
            Me.Height = 28
        End Sub

        ''' <summary>
        ''' The pressed and hovered flags are tracked separately and each change invalidates; Paint
        ''' decides which image wins.
        ''' </summary>
        Private Sub CaptionButton_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
            IsPressed = True
            MyBase.Invalidate()
        End Sub
        Private Sub CaptionButton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
            IsPressed = False
            MyBase.Invalidate()
        End Sub
        Private Sub CaptionButton_MouseEnter(sender As Object, e As System.EventArgs) Handles MyBase.MouseEnter
            IsHovered = True
            MyBase.Invalidate()
        End Sub
        Private Sub CaptionButton_MouseLeave(sender As Object, e As System.EventArgs) Handles MyBase.MouseLeave
            IsHovered = False
            MyBase.Invalidate()
        End Sub
        ''' <summary>
        ''' Pressed wins over hover: when pressed, ImagePressed is shown whether or not the mouse is
        ''' over the control; otherwise a hovered control shows ImageHover and any other shows
        ''' Image. A missing image only skips the bitmap, and no image is scaled to the control's
        ''' size.
        ''' </summary>
        Private Sub CaptionButton_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
            Dim img As Image
            If Not IsHovered Then
                If Not IsPressed Then
                    img = Me.Image
                    If img IsNot Nothing Then e.Graphics.DrawImageUnscaled(img, 0, 0)
                Else
                    img = Me.ImagePressed
                    If img IsNot Nothing Then e.Graphics.DrawImageUnscaled(img, 0, 0)
                End If
            Else
                If Not IsPressed Then
                    img = Me.ImageHover
                    If img IsNot Nothing Then e.Graphics.DrawImageUnscaled(img, 0, 0)
                Else
                    img = Me.ImagePressed
                    If img IsNot Nothing Then e.Graphics.DrawImageUnscaled(img, 0, 0)
                End If
            End If

            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            e.Graphics.CompositingQuality = CompositingQuality.HighQuality
            Using vFont As Font = GetTextFont()
                TextRenderer.DrawText(e.Graphics, Me.Text, vFont, RGSText, Color.White, GetTextFlags)
            End Using
        End Sub
        Private ReadOnly Property RGShortcut() As Rectangle
            Get
                Return New System.Drawing.Rectangle(2, 0, 15, 15)
            End Get
        End Property
        ''' <summary>
        ''' The text area starts 20 pixels in, leaves 5 pixels on the right and 2 at top and bottom;
        ''' at 120 x 28 it is (20, 2, 95, 24). GetTextFlags gives only vertical centring, so the
        ''' text is left-aligned within it.
        ''' </summary>
        Private ReadOnly Property RGSText() As Rectangle
            Get
                Return New System.Drawing.Rectangle(20, 2, Me.Width - 25, Me.Height - 4)
            End Get
        End Property
        Private Function GetMenuFont() As Font
            Dim aFontStyle As FontStyle = FontStyle.Regular
            Return New Font("Calibri", 7, aFontStyle, GraphicsUnit.Point)
        End Function
        ''' <summary>
        ''' Returns a new Font on every call; Paint disposes it through Using.
        ''' </summary>
        Private Function GetTextFont() As Font
            Dim aFontStyle As FontStyle = FontStyle.Regular
            Return New Font("Calibri", 9, aFontStyle, GraphicsUnit.Point)
        End Function
        Private Function GetMenuFlags() As TextFormatFlags
            Return TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
        End Function
        Private Function GetTextFlags() As TextFormatFlags
            Return TextFormatFlags.VerticalCenter
        End Function
    End Class


End Class
