' Draws a fixed-height caption bar that docks to the top of an IForm. It paints an icon, the
' caption, up to two descriptions and a row of clickable custom menus, and it hosts right-docked
' window buttons plus a message panel that opens below the bar. The parent form is picked up on
' ParentChanged, or later through FindForm during Layout. From then on the form's events drive
' button visibility, border style and layout. A private Infragistics toolbar supplies the window
' menu and the custom popup menus, and its ToolClick sends each choice back to the form. Paint
' stores the menu hit regions and sets the left padding.
Imports System.ComponentModel
Imports Core.UI.Controls.IFormHeader
Imports Core.UI.Controls.Interfaces
Imports Infragistics.Win.UltraWinToolbars
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Security

''' <summary>
''' Panel subclass that is also a docking area, a translatable control and a source of keyboard
''' shortcut help. Most of its behaviour depends on ParentForm being set and on FormController being
''' on.
''' </summary>
Public Class IFormHeader
  Inherits Panel
  Implements Infragistics.Win.UltraWinDock.IDockingArea
  Implements ITranslatable
  Implements IKeyboardShortcutInterface

  ''' <summary>
  ''' Kept hidden and undocked while it has no messages. MessagePanelLayout shows it and places it
  ''' directly under the 35-pixel caption strip.
  ''' </summary>
  Private WithEvents MessagePanel As IHeaderMessagePanel = New IHeaderMessagePanel
  ''' <summary>
  ''' Never added to Controls; it only owns the popup tools built in CreateMenus. DestroyControls
  ''' disposes it.
  ''' </summary>
  Private WithEvents Toolbar As IFToolbar = New IFToolbar

#Region " Buttons "
  ''' <summary>
  ''' All window buttons dock right. WinForms places the last-added right-docked control outermost,
  ''' so the Add order in CreateControls puts ButtonClose at the right edge, followed by Restore,
  ''' Minimize, ICS overview, Configure and Other.
  ''' </summary>
  Private WithEvents ICSOverviewButton As IHeaderButton = New IHeaderButton
  Private WithEvents ButtonMinimize As IHeaderButton = New IHeaderButton
  Private WithEvents ButtonRestore As IHeaderButton = New IHeaderButton
  Private WithEvents ButtonClose As IHeaderButton = New IHeaderButton
  Private WithEvents ButtonConfigure As IHeaderButton = New IHeaderButton
  Private WithEvents ButtonOther As IHeaderButton = New IHeaderButton
#End Region

  ''' <summary>
  ''' Stays False until CreateControls finishes, so the ControlAdded handler leaves the header's own
  ''' buttons in their original z-order.
  ''' </summary>
  Private ControlsCreated As Boolean = False

#Region " Translation "


  Public Property AutoTranslate As Boolean = True
  Private Property Translated As Boolean = False
  ''' <summary>
  ''' Set when Text changes to something other than OriginValue before the first Translate.
  ''' Translate then leaves the text alone and on-demand translation refuses it.
  ''' </summary>
  Private Property DynamicValue As Boolean = False
  ''' <summary>
  ''' First non-empty caption seen before translation. It is the key text for the translator and is
  ''' restored when the active language equals the basic one.
  ''' </summary>
  Private Property OriginValue As String = ""

  ''' <summary>
  ''' Runs once per translation pass. It swaps the caption for the active-language text, or in write
  ''' mode saves the caption, and then translates the private toolbar's menu captions.
  ''' </summary>
  Public Sub Translate() Implements ITranslatable.Translate
    ' Set before any Text assignment below, so the TextChanged handler ignores those assignments
    ' and neither OriginValue nor DynamicValue is disturbed by the translation itself.
    Translated = True
    If Not DesignMode And AutoTranslate Then
      If DynamicValue = True Then
        If Translator.EnableTranslationMode = Translator.TranslatorMode._ShowTranslated Then
          ' In _ShowTranslated mode a dynamic header shows a marker instead of its text, so it
          ' stands out from translated ones.
          Text = "[D]"
        End If
        Exit Sub
      Else

        ' Switching back to the basic language restores the first captured caption rather than
        ' asking the translator for it.
        If Translator.BasicLanguage = Translator.ActiveLanguage Then
          Text = OriginValue
        Else
          Select Case Translator.EnableTranslationMode
            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
              ' Reads the stored text for this control's location under the "text" property,
              ' passing the current caption as the last argument.
              Text = Translator.LoadObject(Me.IxlezaLocation(), "text", Me.Text)
            Case Translator.TranslatorMode._WriteUntranslated
              ' Write mode records the current caption for later translation and leaves Text
              ' unchanged.
              Translator.SaveObject(Me.IxlezaLocation(), "text", Me.Text)
          End Select
        End If
      End If
    End If

    ' The toolbar is translated outside the designer even when AutoTranslate is off or the caption
    ' is dynamic, because the Exit Sub above only leaves the inner block.
    If DesignMode = False Then

      Toolbar.Translate()
    End If
  End Sub

  ''' <summary>
  ''' Tracks caption changes made before the first Translate. For example, setting Text to "Orders"
  ''' stores it as OriginValue, and a later "Orders 15" marks the header dynamic. Setting an empty
  ''' caption while OriginValue is still empty changes nothing.
  ''' </summary>
  Private Sub TextChanged_Translation() Handles Me.TextChanged
    If Not DesignMode And AutoTranslate And Not Translated Then
      If OriginValue.Length = 0 And Me.Text.Length > 0 Then
        OriginValue = Me.Text
      Else
        If OriginValue.Length > 0 Then
          If OriginValue <> Me.Text Then
            DynamicValue = True
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' In on-demand mode, Ctrl plus a left click on a non-dynamic header opens the translator dialog
  ''' for OriginValue. After OK, the caption is reloaded for the active language.
  ''' </summary>
  Private Sub MouseDown_Translation(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
    If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
      If AutoTranslate And Not DynamicValue Then
        If e.Button = Windows.Forms.MouseButtons.Left And System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
          Dim frm As frmTranslator = New frmTranslator(Me, "text", OriginValue)
          If frm.ShowDialog() = DialogResult.OK Then
            Me.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "text", OriginValue, Translator.ActiveLanguage, True)
          End If
          ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
          frm.Dispose()
        End If
      Else
        If AutoTranslate Then
          If e.Button = Windows.Forms.MouseButtons.Left And System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
            MsgBox("Dynamic control. Can't be translated outside a code.")
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' A disabled control gets no mouse events, so on-demand mode forces the header enabled to keep
  ''' the Ctrl+click translation path reachable.
  ''' </summary>
  Private Sub Layout_Translation(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
    If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
      Me.Enabled = True
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Builds the header under suspended layout: styles first, then child buttons, then the toolbar
  ''' menus. Layout resumes without an immediate pass.
  ''' </summary>
  Public Sub New()
    Me.SuspendLayout()
    ' Goes through MyBase because the overridden Dock setter ignores its value and always forces
    ' Top.
    MyBase.Dock = System.Windows.Forms.DockStyle.Top

    ' MyBase is needed here because the shadowed BackColor below is read-only and hides the
    ' setter.
    MyBase.BackColor = IStyle.BackColorCaption

    ' ResizeRedraw matters because the caption, descriptions and menus are laid out against the
    ' current width and must repaint on every resize.
    MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)

    CreateControls()
    CreateMenus()
    Me.ResumeLayout(False)
  End Sub

  ''' <summary>
  ''' Assigning Nothing to a WithEvents field also detaches its Handles subscriptions, so the parent
  ''' form and main toolbar stop calling into a disposed header.
  ''' </summary>
  Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    ParentForm = Nothing
    iMainToolbar = Nothing
    LastActiveControl = Nothing
    DestroyControls()
  End Sub

#Region " Controls "

  ''' <summary>
  ''' Configures the six buttons and the message panel and adds them to Controls. Configure, ICS
  ''' overview and Other start hidden, and SetButtonVisibility then applies the current flags,
  ''' usually with no parent yet at construction time.
  ''' </summary>
  Private Sub CreateControls()
    With ButtonOther
      .Dock = DockStyle.Right
      .Image = My.Resources.sroller_bottom_arrow
      .ImageHover = My.Resources.sroller_bottom_arrow
      .ImagePressed = My.Resources.sroller_bottom_arrow

      ' This button draws a 13 by 14 image instead of the default 16 by 16. Its separator is a
      ' vertical line at its right edge.
      .ImageSize = New Size(13, 14)
      .Separator = True

      ' MaximumSize equal to Size keeps docking from stretching the button beyond 25 by 35. The
      ' other buttons use the same pattern at 32 by 35.
      .Size = New Size(25, 35)
      .MaximumSize = .Size
      .Visible = False
      .TabStop = False
      ButtonOther.SendToBack()
    End With
    Me.Controls.Add(ButtonOther)

    With ButtonConfigure
      .Dock = System.Windows.Forms.DockStyle.Right
      .Image = My.Resources.SF_button_Settings
      .ImageHover = My.Resources.SF_button_Settings
      .ImagePressed = My.Resources.SF_button_Settings
      .Size = New System.Drawing.Size(32, 35)
      .MaximumSize = .Size
      .Visible = False
      .TabStop = False
      ButtonConfigure.SendToBack()
    End With
    Me.Controls.Add(ButtonConfigure)

    With ICSOverviewButton
      .Dock = DockStyle.Right
      .Image = My.Resources.SF_button_History
      .ImageHover = My.Resources.SF_button_History
      .ImagePressed = My.Resources.SF_button_History

      .Size = New Size(32, 35)
      .MaximumSize = .Size
      .Visible = False
      .TabStop = False
      ICSOverviewButton.SendToBack()
    End With
    Me.Controls.Add(ICSOverviewButton)

    With ButtonMinimize
      .Image = My.Resources.minimize_16x16_a
      .ImageHover = My.Resources.minimize_16x16_a
      .ImagePressed = My.Resources.minimize_16x16_a
      .Dock = DockStyle.Right
      .TabStop = False

      .Size = New Size(32, 35)
      .MaximumSize = .Size
    End With

    Me.Controls.Add(ButtonMinimize)

    With ButtonRestore
      .Image = My.Resources.restore_16x16_a
      .ImageHover = My.Resources.restore_16x16_a
      .ImagePressed = My.Resources.restore_16x16_a
      .Dock = DockStyle.Right
      .TabStop = False

      .Size = New Size(32, 35)
      .MaximumSize = .Size
    End With
    Me.Controls.Add(ButtonRestore)

    With ButtonClose
      .Image = My.Resources.close_16x16_a
      .ImageHover = My.Resources.close_16x16_a
      .ImagePressed = My.Resources.close_16x16_a
      .Dock = DockStyle.Right
      .TabStop = False

      .Size = New Size(32, 35)
      .MaximumSize = .Size
    End With
    Me.Controls.Add(ButtonClose)

    ' Left undocked so it can sit below the caption strip at y = 35 instead of taking part in
    ' docking. Its position and size are set by MessagePanelLayout.
    With MessagePanel
      .Dock = DockStyle.None
      .Visible = False
      .Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
      .TabStop = False
    End With
    Me.Controls.Add(MessagePanel)

    SetButtonVisibility()

    ControlsCreated = True
  End Sub

  ''' <summary>
  ''' Releases the children. Buttons are removed before disposal, and each button's Disposed handler
  ''' then disposes its three images. Custom menus are only cleared from the list, not disposed.
  ''' </summary>
  Private Sub DestroyControls()
    MessagePanel.Dispose()
    Toolbar.Dispose()

    Me.Controls.Remove(ICSOverviewButton)
    ICSOverviewButton.Dispose()

    Me.Controls.Remove(ButtonConfigure)
    ButtonConfigure.Dispose()

    Me.Controls.Remove(ButtonOther)
    ButtonOther.Dispose()

    Me.Controls.Remove(ButtonMinimize)
    ButtonMinimize.Dispose()

    Me.Controls.Remove(ButtonRestore)
    ButtonRestore.Dispose()

    Me.Controls.Remove(ButtonClose)
    ButtonClose.Dispose()

    CustomMenus.Clear()
  End Sub

#End Region

#Region " Menus "

  ''' <summary>
  ''' Every tool is first registered once in Toolbar.Tools under a key and then placed into menus
  ''' with AddTool(key), which adds an instance of that root tool. These keys must match those used
  ''' in Toolbar_ToolClick, MouseDown_Menus and SetButtonVisibility.
  ''' </summary>
  Private Sub CreateMenus()
    Dim WindowMenu As PopupMenuTool = New PopupMenuTool("WindowMenu")
    Toolbar.Tools.Add(WindowMenu)
    Dim ChildWindowMenu As PopupMenuTool = New PopupMenuTool("ChildWindowMenu")
    Toolbar.Tools.Add(ChildWindowMenu)

    Dim BtnRestore As ButtonTool = New ButtonTool("BtnRestore")
    With BtnRestore
      .SharedProps.Caption = "Obnovit"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.top_iko_win2_tran
    End With
    Toolbar.Tools.Add(BtnRestore)

    Dim BtnMove As ButtonTool = New ButtonTool("BtnMove")
    With BtnMove
      .SharedProps.Caption = "Přesunout"
    End With
    Toolbar.Tools.Add(BtnMove)

    Dim BtnSize As ButtonTool = New ButtonTool("BtnSize")
    With BtnSize
      .SharedProps.Caption = "Velikost"
    End With
    Toolbar.Tools.Add(BtnSize)

    Dim BtnMinimize As ButtonTool = New ButtonTool("BtnMinimize")
    With BtnMinimize
      .SharedProps.Caption = "Minimalizovat"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.top_iko_mini2_tran
    End With
    Toolbar.Tools.Add(BtnMinimize)

    Dim BtnMaximize As ButtonTool = New ButtonTool("BtnMaximize")
    With BtnMaximize
      .SharedProps.Caption = "Maximalizovat"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.top_iko_win_back2_tran
    End With
    Toolbar.Tools.Add(BtnMaximize)

    Dim BtnConfigure As ButtonTool = New ButtonTool("BtnConfigure")
    With BtnConfigure
      .SharedProps.Caption = "Nastavení"
      ' Shortcuts are set on the shared properties, so they apply to every instance of the tool in
      ' any menu.
      .SharedProps.Shortcut = Shortcut.CtrlS
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.SF_button_Settings
    End With
    Toolbar.Tools.Add(BtnConfigure)

    Dim BtnICSOverview As ButtonTool = New ButtonTool("BtnICSOverview")
    With BtnICSOverview
      .SharedProps.Caption = "Přehled změn"
      .SharedProps.Shortcut = Shortcut.CtrlO
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.SF_button_History
    End With
    Toolbar.Tools.Add(BtnICSOverview)

    Dim WindowConfigurationSaving As PopupMenuTool = New PopupMenuTool("WindowConfigurationSaving")
    With WindowConfigurationSaving
      .SharedProps.Caption = "Vlastnosti okna"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.window_config_16x16_C
    End With
    Toolbar.Tools.Add(WindowConfigurationSaving)

    Dim BtnWindowConfigSave As ButtonTool = New ButtonTool("BtnWindowConfigSave")
    With BtnWindowConfigSave
      .SharedProps.Caption = "Uložit aktuální"
      .SharedProps.Shortcut = Shortcut.CtrlShiftF5
    End With
    Toolbar.Tools.Add(BtnWindowConfigSave)

    Dim BtnWindowConfigResetCurrent As ButtonTool = New ButtonTool("BtnWindowConfigResetCurrent")
    With BtnWindowConfigResetCurrent
      .SharedProps.Caption = "Obnovit výchozí (aktuální rozlišení)"
      .SharedProps.Shortcut = Shortcut.CtrlShiftF7
    End With
    Toolbar.Tools.Add(BtnWindowConfigResetCurrent)

    Dim BtnWindowConfigResetAll As ButtonTool = New ButtonTool("BtnWindowConfigResetAll")
    With BtnWindowConfigResetAll
      .SharedProps.Caption = "Obnovit výchozí (vše)"
      .SharedProps.Shortcut = Shortcut.CtrlShiftF8
    End With
    Toolbar.Tools.Add(BtnWindowConfigResetAll)

    ' The three window-configuration tools form a submenu. IsFirstInGroup draws a separator before
    ' the first reset entry, splitting the save entry from the two resets.
    WindowConfigurationSaving.Tools.AddTool("BtnWindowConfigSave")
    WindowConfigurationSaving.Tools.AddTool("BtnWindowConfigResetCurrent")
    WindowConfigurationSaving.Tools("BtnWindowConfigResetCurrent").InstanceProps.IsFirstInGroup = True
    WindowConfigurationSaving.Tools.AddTool("BtnWindowConfigResetAll")

    Dim BtnClose As ButtonTool = New ButtonTool("BtnClose")
    With BtnClose
      .SharedProps.Caption = "Zavřít"
      .SharedProps.Shortcut = Shortcut.AltF4
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.top_iko_cancel2_tran
    End With
    Toolbar.Tools.Add(BtnClose)

    Dim BtnChildExtract As ButtonTool = New ButtonTool("BtnChildExtract")
    With BtnChildExtract
      .SharedProps.Caption = "Otevřít v samostatném okně"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.top_iko_cancel2_tran
    End With
    Toolbar.Tools.Add(BtnChildExtract)

    ' Window menu order: window-state commands, then separate groups for configure, ICS overview,
    ' the configuration submenu and close. Each IsFirstInGroup below starts a new group with a
    ' separator.
    WindowMenu.Tools.AddTool("BtnRestore")
    WindowMenu.Tools.AddTool("BtnMove")
    WindowMenu.Tools.AddTool("BtnSize")
    WindowMenu.Tools.AddTool("BtnMinimize")
    WindowMenu.Tools.AddTool("BtnMaximize")
    WindowMenu.Tools.AddTool("BtnConfigure")
    WindowMenu.Tools("BtnConfigure").InstanceProps.IsFirstInGroup = True
    WindowMenu.Tools.AddTool("BtnICSOverview")
    WindowMenu.Tools("BtnICSOverview").InstanceProps.IsFirstInGroup = True
    WindowMenu.Tools.AddTool("WindowConfigurationSaving")
    WindowMenu.Tools("WindowConfigurationSaving").InstanceProps.IsFirstInGroup = True
    WindowMenu.Tools.AddTool("BtnClose")
    WindowMenu.Tools("BtnClose").InstanceProps.IsFirstInGroup = True

    ChildWindowMenu.Tools.AddTool("BtnChildExtract")

    ' Opened from ButtonOther. Its two entries are shown or hidden by SetButtonVisibility
    ' according to FormCommunicationHistory and FormNotificationHistory.
    Dim CustomMenu As PopupMenuTool = New PopupMenuTool("CustomMenu")
    Toolbar.Tools.Add(CustomMenu)

    Dim BtnCommHistory As ButtonTool = New ButtonTool("BtnCommHistory")
    With BtnCommHistory
      .SharedProps.Caption = "Historie komunikace"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.mail_message
    End With
    Toolbar.Tools.Add(BtnCommHistory)
    With CustomMenu
      .Tools.AddTool("BtnCommHistory")
      .Tools("BtnCommHistory").InstanceProps.IsFirstInGroup = True
    End With

    Dim BtnNotifyInfo As ButtonTool = New ButtonTool("BtnNotifyInfo")
    With BtnNotifyInfo
      .SharedProps.Caption = "Historie notifikací"
      .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.info_16_blue
    End With
    Toolbar.Tools.Add(BtnNotifyInfo)
    With CustomMenu
      .Tools.AddTool("BtnNotifyInfo")
      .Tools("BtnNotifyInfo").InstanceProps.IsFirstInGroup = True
    End With
  End Sub

  ''' <summary>
  ''' Runs only when the header acts as the window caption. Before showing the window menu it syncs
  ''' each tool's visibility and enabled state with the parent form, so the menu reflects the form's
  ''' state at the moment of the click.
  ''' </summary>
  Private Sub MouseDown_Menus(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
    If Not iFormController Then Exit Sub

    If Me.IsHandleCreated Then
      If ParentForm IsNot Nothing Then
        ' Saving and reset entries appear only for forms that allow saving user configuration.
        If ParentForm.AllowSaveUserConfiguration Then
          Toolbar.Tools("WindowConfigurationSaving").SharedProps.Visible = True
        Else
          Toolbar.Tools("WindowConfigurationSaving").SharedProps.Visible = False
        End If

        If ParentForm.ICSAutoTrack Then
          Toolbar.Tools("BtnICSOverview").SharedProps.Visible = True
        Else
          Toolbar.Tools("BtnICSOverview").SharedProps.Visible = False
        End If

        If FormConfigureButton Then
          Toolbar.Tools("BtnConfigure").SharedProps.Visible = True
        Else
          Toolbar.Tools("BtnConfigure").SharedProps.Visible = False
        End If

        If ParentForm.WindowState = FormWindowState.Maximized Then
          Toolbar.Tools("BtnRestore").SharedProps.Enabled = True
          Toolbar.Tools("BtnMaximize").SharedProps.Enabled = False
          Toolbar.Tools("BtnSize").SharedProps.Enabled = False
          Toolbar.Tools("BtnMove").SharedProps.Enabled = False
        ElseIf ParentForm.WindowState = FormWindowState.Normal Then
          Toolbar.Tools("BtnRestore").SharedProps.Enabled = False
          If ParentForm.MaximizeBox Then
            Toolbar.Tools("BtnMaximize").SharedProps.Enabled = True
          Else
            Toolbar.Tools("BtnMaximize").SharedProps.Enabled = False
          End If
          Toolbar.Tools("BtnMove").SharedProps.Enabled = True
          Toolbar.Tools("BtnSize").SharedProps.Enabled = True
        End If

        ' Uses the same rule as ButtonMinimize in SetButtonVisibility: MinimizeBox on and the form
        ' not shown modally.
        If ParentForm.MinimizeBox And Not ParentForm.Modal Then
          Toolbar.Tools("BtnMinimize").SharedProps.Enabled = True
        Else
          Toolbar.Tools("BtnMinimize").SharedProps.Enabled = False
        End If

        Toolbar.Tools("BtnClose").SharedProps.Enabled = True
        Toolbar.Tools("BtnSize").SharedProps.Enabled = False
        Toolbar.Tools("BtnMove").SharedProps.Enabled = False

        If Not ParentForm.IsMdiChild Then
          ' A right click anywhere opens the window menu at the cursor. A left click opens it only
          ' inside the icon area, and only when an icon is set.
          If e.Button = Windows.Forms.MouseButtons.Right Then
            Toolbar.ShowPopup("WindowMenu", Me)
          ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            ' The hot area is 40 by 35 pixels and covers the 24-pixel icon drawn at x = 10, which
            ' ends at x = 34. The menu opens just below the caption strip at (1, 35).
            Dim rg As Rectangle = New Rectangle(0, 0, 40, HeightHeader)
            If rg.Contains(e.Location) And Image IsNot Nothing Then
              Toolbar.ShowPopup("WindowMenu", Me.PointToScreen(New Point(1, HeightHeader)), Me)
            End If
          End If
        Else
          If e.Button = Windows.Forms.MouseButtons.Right Then
            Toolbar.ShowPopup("WindowMenu", Me)
          ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            Dim rg As Rectangle = New Rectangle(0, 0, 40, HeightHeader)
            If rg.Contains(e.Location) And Image IsNot Nothing Then
              Toolbar.ShowPopup("WindowMenu", Me.PointToScreen(New Point(1, HeightHeader)), Me)
            End If
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Dispatches window menu and custom menu choices by tool key. Configuration and history actions
  ''' are forwarded to the IForm, which owns their behaviour.
  ''' </summary>
  Private Sub Toolbar_ToolClick(sender As Object, e As ToolClickEventArgs) Handles Toolbar.ToolClick
    Select Case e.Tool.Key
      Case "BtnRestore"
        ParentForm.WindowState = FormWindowState.Normal

      Case "BtnMove"
        ' Hands a window message built for the parent's handle to the default window procedure.
        ' The same sequence is used for a single left click on the caption in Me_MouseDown.
        Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(Me.Parent.Handle, &HA1, New System.IntPtr(2), Nothing)
        MyBase.DefWndProc(m)

      Case "BtnSize"

      Case "BtnMinimize"
        ParentForm.WindowState = FormWindowState.Minimized

      Case "BtnMaximize"
        ParentForm.WindowState = FormWindowState.Maximized

      Case "BtnClose"
        ' DialogResult is set to Cancel before closing, so a caller waiting on ShowDialog receives
        ' Cancel from this menu entry.
        ParentForm.DialogResult = DialogResult.Cancel
        ParentForm.Close()

      Case "BtnICSOverview"
        If ParentForm IsNot Nothing Then
          ' Opens the change log for the form's ID and record type, the same call as
          ' ICSOverviewButton_Click.
          ChangeTracker.ShowLog(ParentForm.ID, ParentForm.ICSRecordType)
        End If

      Case "BtnConfigure"
        If ParentForm IsNot Nothing Then
          If TypeOf ParentForm Is IForm Then
            CType(ParentForm, IForm).RaiseConfigureEvent()
          End If
        End If

      Case "BtnWindowConfigSave"
        If ParentForm IsNot Nothing Then
          If TypeOf ParentForm Is IForm Then
            CType(ParentForm, IForm).WindowConfigSave()
          End If
        End If

      Case "BtnWindowConfigResetCurrent"
        If ParentForm IsNot Nothing Then
          If TypeOf ParentForm Is IForm Then
            CType(ParentForm, IForm).WindowConfigReset()
          End If
        End If

      Case "BtnWindowConfigResetAll"
        If ParentForm IsNot Nothing Then
          If TypeOf ParentForm Is IForm Then
            CType(ParentForm, IForm).WindowConfigResetAll()
          End If
        End If

      Case "BtnCommHistory"
        If ParentForm IsNot Nothing Then
          If TypeOf ParentForm Is IForm Then
            CType(ParentForm, IForm).RaiseCommHistoryEvent()
          End If
        End If

      Case "BtnNotifyInfo"
        If ParentForm IsNot Nothing Then
          If TypeOf ParentForm Is IForm Then
            CType(ParentForm, IForm).RaiseNotificationHistoryEvent()
          End If
        End If
    End Select
  End Sub

#End Region

#Region " Messages "

  ''' <summary>
  ''' Messages added before the form was shown were only stored, so they are laid out once when the
  ''' parent form loads.
  ''' </summary>
  Private Sub MessagePanel_ParentLoad(sender As Object, e As EventArgs) Handles ParentForm.Load
    MessagePanelLayout()
  End Sub

  ''' <summary>
  ''' Both convenience overloads build a Message and go through MessageAdd(m), so the relayout rule
  ''' is kept in one place.
  ''' </summary>
  Public Sub MessageAdd(ByVal Text As String, ByVal Type As IHeaderMessagePanel.MessageTypes, ByVal Close As Boolean, ByVal Unlock As Boolean, ByVal Link As Boolean)
    Dim m As IHeaderMessagePanel.Message = New IHeaderMessagePanel.Message(Text, Type) With {.CloseButton = Close, .UnlockButton = Unlock, .LinkButton = Link}
    MessageAdd(m)
  End Sub

  Public Sub MessageAdd(ByVal Text As String, ByVal Type As IHeaderMessagePanel.MessageTypes)
    Dim m As IHeaderMessagePanel.Message = New IHeaderMessagePanel.Message(Text, Type)
    MessageAdd(m)
  End Sub

  ''' <summary>
  ''' The message is always stored. Layout runs at once only after the parent is shown; otherwise
  ''' the parent Load handler does it.
  ''' </summary>
  Public Sub MessageAdd(ByVal m As IHeaderMessagePanel.Message)
    MessagePanel.Messages.Add(m)
    If Not ParentForm Is Nothing AndAlso ParentForm.IsShown Then
      MessagePanelLayout()
    End If
  End Sub

  ''' <summary>
  ''' Iterates over a ToList copy so entries can be removed during the loop. Every entry equal to m
  ''' is removed, including duplicates, and a message not in the list leaves it unchanged.
  ''' </summary>
  Public Sub MessageRemove(ByVal m As IHeaderMessagePanel.Message)
    For Each item As IHeaderMessagePanel.Message In MessagePanel.Messages.ToList()
      If item.Equals(m) Then
        MessagePanel.Messages.Remove(item)
      End If
    Next

    If Not ParentForm Is Nothing AndAlso ParentForm.IsShown Then
      MessagePanelLayout()
    End If
  End Sub

  Public Sub MessageClear()
    MessagePanel.Messages.Clear()
    If Not ParentForm Is Nothing AndAlso ParentForm.IsShown Then
      MessagePanelLayout()
    End If
  End Sub

  ''' <summary>
  ''' Visibility follows the message count, and a visible panel is placed at (0, 35) with size Width
  ''' by 26. Header height follows in the Layout handler: 35 without messages, 61 with them. The
  ''' equality checks skip assignments that would trigger extra layout passes.
  ''' </summary>
  Private Sub MessagePanelLayout()
    If MessagePanel.Messages.Count > 0 Then
      MessagePanel.Visible = True
    Else
      MessagePanel.Visible = False
    End If

    If MessagePanel.Visible Then
      Dim s As Size = New Size(Me.Width, HeightInfopanel)
      Dim p As Point = New Point(0, HeightHeader)
      If Not MessagePanel.Location.Equals(p) Then MessagePanel.Location = p
      If Not MessagePanel.Size.Equals(s) Then MessagePanel.Size = s
    End If
  End Sub

  ''' <summary>
  ''' Relayout on message changes is held back until the parent form is shown, as in the add and
  ''' remove methods.
  ''' </summary>
  Private Sub MessagePanel_MessageChanged() Handles MessagePanel.MessageChanged
    If Not ParentForm Is Nothing AndAlso ParentForm.IsShown Then
      MessagePanelLayout()
    End If
  End Sub

  ''' <summary>
  ''' Returns the panel's own list, not a copy. Adding to it directly does not relayout until the
  ''' next message change, resize or explicit add.
  ''' </summary>
  Public ReadOnly Property Messages As List(Of IHeaderMessagePanel.Message)
    Get
      Return MessagePanel.Messages
    End Get
  End Property

  ''' <summary>
  ''' Keeps the message panel as wide as the header after each resize.
  ''' </summary>
  Private Sub Resize_InfoPanel(sender As Object, e As EventArgs) Handles Me.Resize
    If Not ParentForm Is Nothing AndAlso ParentForm.IsShown Then
      MessagePanelLayout()
    End If
  End Sub

#End Region

#Region " ParentForm "

  ''' <summary>
  ''' Friend WithEvents, so the ParentForm handlers below attach whenever this field is assigned. It
  ''' is set from ParentChanged, or from the Layout fallback when the header sits deeper inside the
  ''' form.
  ''' </summary>
  Friend WithEvents ParentForm As IForm = Nothing

  Private WithEvents iMainToolbar As IToolbar = Nothing
  ''' <summary>
  ''' External toolbar that owns the dropdown menus of CustomMenus. WithEvents is needed so
  ''' AfterToolCloseup can clear the pressed state.
  ''' </summary>
  Public Property MainToolbar() As IToolbar
    Get
      Return iMainToolbar
    End Get
    Set(ByVal value As IToolbar)
      iMainToolbar = value
    End Set
  End Property

  ''' <summary>
  ''' Only a direct IForm parent is taken here. KeyPreview lets the form's KeyDown, handled below,
  ''' see keys before the focused child control does.
  ''' </summary>
  Private Sub IMDIFormCaption_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
    If Me.Parent IsNot Nothing AndAlso TypeOf Me.Parent Is IForm Then
      ParentForm = CType(Me.Parent, IForm)
      ParentForm.KeyPreview = True
    End If
  End Sub

  ''' <summary>
  ''' Udalost se vola po stisku klavesy nad parent formem
  ''' </summary>
  Private Sub ParentForm_KeyDown(sender As Object, e As KeyEventArgs) Handles ParentForm.KeyDown
    Select Case e.KeyCode
      Case Keys.F

    End Select
  End Sub

#End Region

#Region " Link "

  ''' <summary>
  ''' Cleared on dispose together with the other references held by the header.
  ''' </summary>
  Protected LastActiveControl As Control = Nothing

  ''' <summary>
  ''' Searches the parent form depth-first, in Controls order, and focuses the first UltraGrid it
  ''' finds. It returns True when one was focused. A missing parent or any exception during the
  ''' search gives False.
  ''' </summary>
  Protected Function SetBestFormControl() As Boolean
    Return SetBestFormControl(ParentForm)
  End Function

  Private Function SetBestFormControl(ByVal Container As Control) As Boolean
    Try
      For Each Ctrl As Control In Container.Controls
        If TypeOf Ctrl Is Infragistics.Win.UltraWinGrid.UltraGrid Then
          Ctrl.Focus()
          Return True
        End If

        If Ctrl.HasChildren Then
          ' The recursive result is only returned when a grid was found, so sibling containers are
          ' still searched after a branch without one.
          If SetBestFormControl(Ctrl) Then Return True
        End If
      Next
      Return False
    Catch ex As Exception
      Return False
    End Try
  End Function

#End Region


#Region " Menu Enables "

  ''' <summary>
  ''' Visibility of the ICS overview button, driven by the parent's ICSAutoTrack in
  ''' SetButtonVisibility.
  ''' </summary>
  Private Property ViewICSOverviewButton As Boolean
    Get
      Return ICSOverviewButton.Visible
    End Get
    Set(ByVal value As Boolean)
      ICSOverviewButton.Visible = value
    End Set
  End Property

#End Region

#Region " Visibility "

  ''' <summary>
  ''' When True the header acts as the window caption: it shows minimize, restore and close, handles
  ''' caption drag and double-click, opens the window menu, and at handle creation may make the
  ''' parent borderless. The setter reapplies button visibility immediately.
  ''' </summary>
  Private iFormController As Boolean = False
  Public Property FormController As Boolean
    Get
      Return iFormController
    End Get
    Set(value As Boolean)
      iFormController = value
      SetButtonVisibility()
    End Set
  End Property

  ''' <summary>
  ''' Hidden and read-only, so neither the designer nor code can set a background image over the
  ''' painted caption.
  ''' </summary>
  <Browsable(False)>
  <EditorBrowsable(EditorBrowsableState.Never)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Shadows ReadOnly Property BackgroundImage As Image
    Get
      Return MyBase.BackgroundImage
    End Get
  End Property

  ''' <summary>
  ''' Read-only shadow, so the caption colour set in the constructor cannot be changed through this
  ''' property.
  ''' </summary>
  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)>
  Public Shadows ReadOnly Property BackColor() As System.Drawing.Color
    Get
      Return MyBase.BackColor
    End Get
  End Property

  Private iTextDescription As String = ""
  ''' <summary>
  ''' Drawn after the caption behind a thin vertical separator. Invalidate(False) repaints the
  ''' header without invalidating its child controls.
  ''' </summary>
  Public Property Description() As String
    Get
      Return iTextDescription
    End Get
    Set(ByVal value As String)
      iTextDescription = value
      Me.Invalidate(False)
    End Set
  End Property

  Private iTextDescription2 As String = ""
  Public Property Description2() As String
    Get
      Return iTextDescription2
    End Get
    Set(ByVal value As String)
      iTextDescription2 = value
      Me.Invalidate(False)
    End Set
  End Property

  ''' <summary>
  ''' Serialized by content, so the designer writes the menu items themselves. Each menu's Region is
  ''' refreshed on every paint and used for hit testing until the next paint.
  ''' </summary>
  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
  Public Property CustomMenus As List(Of IHeaderMenu) = New List(Of IHeaderMenu)

  ''' <summary>
  ''' Default indexer that returns the first menu whose Key matches, or Nothing when none does.
  ''' </summary>
  <Browsable(False)>
  <EditorBrowsable(EditorBrowsableState.Never)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
  Default Public ReadOnly Property CustomMenu(ByVal Key As String) As IHeaderMenu
    Get
      For Each hm As IHeaderMenu In CustomMenus
        If hm.Key = Key Then
          Return hm
        End If
      Next

      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' Handles custom menus first, then caption mouse behaviour. A click inside a menu's last painted
  ''' region presses it and opens the matching dropdown of MainToolbar; every other menu is
  ''' unpressed. A missing toolbar or key shows a warning and returns, skipping the caption handling
  ''' below.
  ''' </summary>
  Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
    For Each hm As IHeaderMenu In CustomMenus
      If hm.Region.Contains(e.Location) Then
        If MainToolbar Is Nothing Then
          MsgBox("Main toolbar not set", MsgBoxStyle.Exclamation)
          Return
        End If

        If Not MainToolbar.Tools.Exists(hm.DropDownMenuKey) Then
          MsgBox("Main toolbar menu key not found (key=" & hm.DropDownMenuKey & ")", MsgBoxStyle.Exclamation)
          Return
        End If

        hm.IsPressed = True
        Me.Invalidate(False)

        ' Drops the menu directly below the caption strip at the menu's left edge. For a region
        ' starting at x = 180, the popup opens at the screen position of client point (180, 35).
        MainToolbar.ShowPopup(hm.DropDownMenuKey, Me.PointToScreen(New Point(hm.Region.Location.X, hm.Region.Location.Y + HeightHeader)))
      Else
        If hm.IsPressed = True Then
          hm.IsPressed = False
          Me.Invalidate(False)
        End If
      End If
    Next

    If e.Button = Windows.Forms.MouseButtons.Left Then
      ' Releases the mouse capture that WinForms takes on a button press before any window-level
      ' handling of the press.
      Me.Capture = False
      ' A double-click toggles between Maximized and Normal for controller headers on non-MDI
      ' forms. A minimized form is left as it is.
      If e.Clicks = 2 Then
        If Not Me.Parent Is Nothing Then
          If iFormController = True And TypeOf Me.Parent Is IForm AndAlso Not ParentForm.IsMdiChild Then
            If TypeOf Me.Parent Is IForm Then
              If CType(Me.Parent, IForm).WindowState = FormWindowState.Maximized Then
                CType(Me.Parent, IForm).WindowState = FormWindowState.Normal
              ElseIf CType(Me.Parent, IForm).WindowState = FormWindowState.Normal Then
                CType(Me.Parent, IForm).WindowState = FormWindowState.Maximized
              End If
            End If
          End If
        End If
      Else
        If Not ParentForm Is Nothing Then
          If iFormController = True And TypeOf Me.Parent Is IForm And Not ParentForm.IsMdiChild Then
            ' A single left click on a controller header of a non-MDI form hands the press to the
            ' parent window, using the same message as the Move menu entry.
            Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(Me.Parent.Handle, &HA1, New System.IntPtr(2), Nothing)
            MyBase.DefWndProc(m)
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' The dropdown closing does not pass through the header, so the pressed look of every custom
  ''' menu is cleared here once the main toolbar closes any dropdown.
  ''' </summary>
  Private Sub iMainToolbar_AfterToolCloseup(sender As Object, e As ToolDropdownEventArgs) Handles iMainToolbar.AfterToolCloseup
    For Each hm As IHeaderMenu In CustomMenus
      If hm.IsPressed Then
        hm.IsPressed = False
        Me.Invalidate(False)
      End If
    Next
  End Sub

  Private Sub Me_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
    Me.Invalidate(False)
  End Sub


  ''' <summary>
  ''' Clears hover when the mouse leaves the header. Invalidating only on a real state change avoids
  ''' needless repaints.
  ''' </summary>
  Private Sub Me_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
    For Each hm As IHeaderMenu In CustomMenus
      If hm.IsHovered Then
        hm.IsHovered = False
        Me.Invalidate(False)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Hover follows the regions stored during the last paint. A repaint is requested only when a
  ''' menu's hover state flips, not on every mouse move.
  ''' </summary>
  Private Sub IFormMainBar_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
    For Each hm As IHeaderMenu In CustomMenus
      If hm.Region.Contains(e.Location) Then
        If hm.IsHovered = False Then
          hm.IsHovered = True
          Me.Invalidate(False)
        End If
      Else
        If hm.IsHovered = True Then
          hm.IsHovered = False
          Me.Invalidate(False)
        End If
      End If
    Next
  End Sub

#End Region

#Region " Color "

  ''' <summary>
  ''' Icon drawn at the left of the caption. Setting it also enables the left-click window menu area
  ''' in MouseDown_Menus.
  ''' </summary>
  Private iImage As Image = Nothing
  Public Property Image() As Image
    Get
      Return iImage
    End Get
    Set(ByVal value As Image)
      iImage = value
      Me.Invalidate(False)
    End Set
  End Property

  ''' <summary>
  ''' The getter always returns 24 by 24, so Paint sizes the icon at 24 pixels whatever is assigned.
  ''' </summary>
  Public Property ImageSize As Size
    Get
      Return New Size(24, 24)
    End Get
    Set(value As Size)

    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the text of custom menus by key. The getter returns "" when no key matches; the
  ''' setter updates every menu with that key and repaints.
  ''' </summary>
  Public Property TextCM(ByVal CustomMenuKey As String) As String
    Get
      For Each hm As IHeaderMenu In CustomMenus
        If hm.Key = CustomMenuKey Then
          Return hm.Text
        End If
      Next

      Return ""
    End Get
    Set(ByVal value As String)
      For Each hm As IHeaderMenu In CustomMenus
        If hm.Key = CustomMenuKey Then
          hm.Text = value
          Me.Invalidate()
        End If
      Next
    End Set
  End Property

  <EditorBrowsable(CType(-1, EditorBrowsableState))>
  <Browsable(True)>
  Public Overrides Property Text As String
    Get
      ' Overridden only so each caption change repaints the header; the text itself stays in the
      ' base Control.
      Return MyBase.Text
    End Get
    Set(ByVal value As String)
      MyBase.Text = value
      Me.Invalidate(False)
    End Set
  End Property

#End Region

#Region " Layout "

  ''' <summary>
  ''' Height of the caption strip. Together with the 26-pixel message panel the header grows to 61
  ''' while messages are shown.
  ''' </summary>
  Private ReadOnly HeightHeader As Integer = 35
  Private ReadOnly HeightInfopanel As Integer = 26

  ''' <summary>
  ''' Forces the height to match message panel visibility on every layout pass. When ParentChanged
  ''' found no direct IForm parent, the owning form is looked up with FindForm so the header also
  ''' works inside nested containers.
  ''' </summary>
  Private Sub IFormMainBar_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
    If MessagePanel.Visible = False Then
      If Me.Height <> HeightHeader Then Me.Height = HeightHeader
    Else
      If Me.Height <> HeightHeader + HeightInfopanel Then Me.Height = HeightHeader + HeightInfopanel
    End If

    If ParentForm Is Nothing Then
      Dim f As Form = Me.FindForm()
      If Not f Is Nothing Then
        If TypeOf f Is IForm Then
          If ParentForm Is Nothing Then
            ParentForm = CType(f, IForm)
            ParentForm.KeyPreview = True
          End If
        End If
      End If
    End If
  End Sub
#End Region

#Region " Paint "

  ''' <summary>
  ''' Draws a light horizontal line two pixels above the bottom of the caption strip, from x = 10 to
  ''' Width - 10.
  ''' </summary>
  Public Property PaintSeparator As Boolean
    Get
      Return iPaintSeparator
    End Get
    Set(value As Boolean)
      iPaintSeparator = value
      Me.Invalidate(False)
    End Set
  End Property

  Private iPaintSeparator As Boolean = False

  ''' <summary>
  ''' Lays out and draws left to right: optional separator, icon, caption, first and second
  ''' description, then the visible custom menus. It stores each menu's region for hit testing and
  ''' finally sets the left padding. Any exception is shown in a message box instead of propagating
  ''' from painting.
  ''' </summary>
  Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    Try
      ' GetFont builds a new font on each call, so it is disposed at the end of every paint.
      Using fnt As Font = GetFont()
        If PaintSeparator Then
          Using pen As New Pen(Color.FromArgb(195, 195, 195))
            e.Graphics.DrawLine(pen, 10, HeightHeader - 2, Me.Width - 10, HeightHeader - 2)
          End Using
        End If

        Dim ImageYShift As Integer = 0
        Dim ImageXShift As Integer = 0
        Dim ImageWithSpaces As Integer = 0

        If Not Image Is Nothing Then
          ' Centres the icon in the 32 usable pixels: (35 - 3 - 24) / 2 = 4, so it is drawn at
          ' (10, 4), and 34 pixels are reserved for it and its gap.
          ImageYShift = ((HeightHeader - 3) - ImageSize.Height) / 2
          ImageXShift = 10
          ImageWithSpaces = ImageSize.Width + 10

          e.Graphics.DrawImage(Image, ImageXShift, ImageYShift, ImageSize.Width, ImageSize.Height)
        End If

        e.Graphics.TextRenderingHint = Config.ConfigurationUser(Of Config.User.UI).O().TextRendering

        ' Caption starts at x = 10 without an icon, or x = 44 with one.
        Dim TextPositionX As Integer = 10 + ImageWithSpaces
        ' The caption rectangle is exactly as wide as the measured text, so descriptions and menus
        ' start right after it.
        Dim TextWithSpaces As Integer = TextRenderer.MeasureText(Text, fnt, New Size(Me.Width, Me.Height), GetFlags()).Width
        Dim CaptionRect As Rectangle = New Rectangle(TextPositionX, 0, TextWithSpaces, HeightHeader - 3)

        TextRenderer.DrawText(e.Graphics, Text, fnt, CaptionRect, IStyle.BaseForeColor, GetFlags())


        Dim DescriptionWidth As Integer = 0

        If Description.Length > 0 Then
          ' The separator line goes 3 pixels after the caption and the text 6 pixels after that.
          ' Example: width 800, caption at 44 and 120 wide, buttons 96 wide gives desR = 167 and
          ' 537 pixels free. A 200-pixel text measures 206, is drawn at x = 173 and 200 wide, and
          ' DescriptionWidth becomes 209.
          Dim desR As Integer = TextPositionX + TextWithSpaces + 3
          Dim dLen As Integer = Me.Width - (desR + RightVisibleControlsWidth)
          Dim DescriptionTextWidth As Integer = TextRenderer.MeasureText(Description, fnt, New Size(Me.Width, Me.Height), GetFlags()).Width + 6
          ' Clamping to the free space keeps the text from running under the right-docked buttons;
          ' WordEllipsis then truncates it.
          If DescriptionTextWidth > dLen Then DescriptionTextWidth = dLen
          Dim DescriptionRect As Rectangle = New Rectangle(desR + 6, 0, DescriptionTextWidth - 6, HeightHeader - 3)
          DescriptionWidth = DescriptionTextWidth + 3

          ' Text and separator are drawn only when more than 15 pixels are left.
          If DescriptionTextWidth > 15 Then
            TextRenderer.DrawText(e.Graphics, Description, fnt, DescriptionRect, IStyle.BaseForeColor, GetFlags())
            Using pn As New Pen(Color.FromArgb(180, 180, 180))
              e.Graphics.DrawLine(pn, desR, 8, desR, HeightHeader - 10)
            End Using
          End If
        End If

        If Description2.Length > 0 Then
          ' The second description starts after the first one's accumulated width, or after the
          ' caption when the first is empty.
          Dim desR As Integer = DescriptionWidth + TextPositionX + TextWithSpaces + 3
          Dim dLen As Integer = Me.Width - (desR + RightVisibleControlsWidth)
          Dim Description2TextWidth As Integer = TextRenderer.MeasureText(Description2, fnt, New Size(Me.Width, Me.Height), GetFlags()).Width + 6
          If Description2TextWidth > dLen Then Description2TextWidth = dLen
          Dim Description2Rect As Rectangle = New Rectangle(desR + 6, 0, Description2TextWidth - 6, HeightHeader - 3)
          DescriptionWidth += Description2TextWidth + 3

          If Description2TextWidth > 15 Then
            TextRenderer.DrawText(e.Graphics, Description2, fnt, Description2Rect, IStyle.BaseForeColor, GetFlags())
            Using pn As New Pen(Color.FromArgb(180, 180, 180))
              e.Graphics.DrawLine(pn, desR, 8, desR, HeightHeader - 10)
            End Using
          End If
        End If

        Dim ButtonPosition As Integer = 0
        Dim MenuFirstX As Integer = 0
        Dim FirstMenu As Integer = 0
        ' Start of the custom menu row. With an empty caption the row starts 3 pixels after the
        ' icon space and the first menu gets no separator; otherwise it follows the caption and
        ' descriptions.
        If Text = "" Then
          ButtonPosition = 3 + ImageWithSpaces
        Else
          ButtonPosition = TextPositionX + TextWithSpaces + 3 + DescriptionWidth
        End If

        For Each hm As IHeaderMenu In CustomMenus
          If hm.Visible Then
            Dim rg As Rectangle = hm.RG(ButtonPosition, 0, HeightHeader - 3)
            Dim rgText As Rectangle = hm.RGText(ButtonPosition, 0, HeightHeader - 3)
            Dim rgButton As Rectangle = hm.RGButton(ButtonPosition, 0, HeightHeader - 3)

            ' This stored rectangle is what the mouse handlers test against, so hit areas always
            ' match the last painted layout.
            hm.Region = rg
            If FirstMenu = 0 And Text = "" Then
              hm.Separator = False
            Else
              hm.Separator = True
            End If
            FirstMenu += 1

            If hm.Separator Then
              If hm.IsDropDown = False Then
                Using pn As New Pen(Color.FromArgb(180, 180, 180))
                  e.Graphics.DrawLine(pn, rg.Left, 8, rg.Left, HeightHeader - 10)
                End Using
              Else
                ' A dropdown menu hides its separator while hovered or pressed, because its
                ' background image covers that edge.
                If (hm.IsPressed = False And hm.IsHovered = False) Then
                  Using pn As New Pen(Color.FromArgb(180, 180, 180))
                    e.Graphics.DrawLine(pn, rg.Left, 8, rg.Left, HeightHeader - 10)
                  End Using
                End If
              End If
            End If

            ' Dropdown menus draw a three-part background: the left cap at rg.Left, the right cap
            ' 8 pixels from the right edge, and the middle tiled between them. For rg at x = 200
            ' and 100 wide, the caps sit at 200 and 292 and the middle fills 89 pixels from x =
            ' 203.
            If hm.IsDropDown Then
              If hm.IsPressed Then
                Using bmpL As Bitmap = My.Resources.form_caption_btn_left_pressed
                  e.Graphics.DrawImageUnscaled(bmpL, rg.Left, rg.Top)
                End Using
                Using bmpR As Bitmap = My.Resources.form_caption_btn_right_pressed
                  e.Graphics.DrawImageUnscaled(bmpR, rg.Left + rg.Width - 8, rg.Top)
                End Using
                Using bmpC As Bitmap = My.Resources.form_caption_btn_middle_pressed
                  Using tb As TextureBrush = New TextureBrush(bmpC)
                    e.Graphics.FillRectangle(tb, rg.Left + 3, rg.Top, rg.Width - 8 - 3, bmpC.Height)
                  End Using
                End Using
              ElseIf hm.IsHovered Then
                Using bmpL As Bitmap = My.Resources.form_caption_btn_left
                  e.Graphics.DrawImageUnscaled(bmpL, rg.Left, rg.Top)
                End Using
                Using bmpR As Bitmap = My.Resources.form_caption_btn_right
                  e.Graphics.DrawImageUnscaled(bmpR, rg.Left + rg.Width - 8, rg.Top)
                End Using
                Using bmpC As Bitmap = My.Resources.form_caption_btn_middle
                  Using tb As TextureBrush = New TextureBrush(bmpC)
                    e.Graphics.FillRectangle(tb, rg.Left + 3, rg.Top, rg.Width - 8 - 3, bmpC.Height)
                  End Using
                End Using
              End If

              Using bmp As Bitmap = My.Resources.dropdown_arrow
                ' Centres the arrow image in the button part of the menu, shifted one pixel down.
                Dim Yaxis As Integer = rgButton.Top + ((rgButton.Height - bmp.Height) / 2) + 1
                Dim Xaxis As Integer = rgButton.Left + ((rgButton.Width - bmp.Width) / 2)
                e.Graphics.DrawImageUnscaled(bmp, Xaxis, Yaxis)
              End Using
            End If

            TextRenderer.DrawText(e.Graphics, hm.Text, fnt, rgText, IStyle.BaseForeColor, GetFlags())
            ' Menus are laid out one after another; each advances the next start by its full
            ' width.
            ButtonPosition += rg.Width
          End If
        Next


        ' The left padding equals the end of the last menu, so controls docked into the header are
        ' laid out after it. It is assigned only when it changes, since each assignment triggers
        ' another layout and repaint.
        Dim p As Padding = New Padding(ButtonPosition, 0, 0, 0)
        If Me.Padding <> p Then Me.Padding = New Padding(ButtonPosition, 0, 0, 0)
      End Using
    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Sums the widths of visible right-docked children. With Minimize, Restore and Close shown at 32
  ''' pixels each the result is 96, the space descriptions must not overlap.
  ''' </summary>
  Private Function RightVisibleControlsWidth() As Integer
    Dim Value As Integer = 0
    For Each Ctrl As Control In Me.Controls
      If Ctrl.Dock = DockStyle.Right And Ctrl.Visible = True Then
        Value += Ctrl.Width
      End If
    Next
    Return Value
  End Function

#Region " Text "
  ''' <summary>
  ''' NoPrefix shows an ampersand literally instead of as a mnemonic, WordEllipsis truncates text
  ''' that does not fit, and VerticalCenter centres it within the 32-pixel strip.
  ''' </summary>
  Private Function GetFlags() As TextFormatFlags
    Return TextFormatFlags.NoPrefix Or TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter
  End Function


  ''' <summary>
  ''' Returns a new font each call, and the caller must dispose it. Paint does this with Using.
  ''' </summary>
  Private Function GetFont() As Font
    Dim fntStyle As System.Drawing.FontStyle = FontStyle.Regular
    Return New System.Drawing.Font("Calibri", 14.5F, fntStyle, GraphicsUnit.Point)
  End Function

  ''' <summary>
  ''' Controls added after construction are brought to the front, so docking lays them out after the
  ''' header's own right-docked buttons and they stay above them in z-order.
  ''' </summary>
  Private Sub IFormMainBar_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
    If ControlsCreated Then
      e.Control.BringToFront()
    End If
  End Sub
#End Region

#End Region

#Region " Keyboard shortcuts "

  ''' <summary>
  ''' One fixed value serves both the shortcut interface and the docking-area interface.
  ''' </summary>
  Public ReadOnly Property PriorityLevel As Integer Implements IKeyboardShortcutInterface.PriorityLevel, Infragistics.Win.UltraWinDock.IDockingArea.PriorityLevel
    Get
      Return 1000
    End Get
  End Property

  ''' <summary>
  ''' Name shown in shortcut help, passed through the translator on every read.
  ''' </summary>
  Public ReadOnly Property ControlName As String Implements IKeyboardShortcutInterface.ControlName
    Get
      Return Translator.TranslateObject("Hledací pole")
    End Get
  End Property

  ''' <summary>
  ''' Builds a new list on each read with three translated entries, so translation follows the
  ''' current language.
  ''' </summary>
  Public ReadOnly Property ShortcutList As List(Of ShortcutInfo) Implements IKeyboardShortcutInterface.ShortcutList
    Get
      Dim Shortcuts As List(Of ShortcutInfo) = New List(Of ShortcutInfo)
      Shortcuts.Add(New ShortcutInfo(Translator.TranslateObject("Ctrl + F"), Translator.TranslateObject("Skok do hledacího pole a označení textu")))
      Shortcuts.Add(New ShortcutInfo(Translator.TranslateObject("Alt + F"), Translator.TranslateObject("Vymazání hledacího pole a zobrazení všech výsledků")))
      Shortcuts.Add(New ShortcutInfo(Translator.TranslateObject("Ctrl + O"), Translator.TranslateObject("Historie úprav na formuláři")))
      Return Shortcuts
    End Get
  End Property

#End Region

#Region " Buttons "

  ''' <summary>
  ''' In the designer the parent's Layout event re-evaluates button visibility; at run time this
  ''' happens once in ParentForm_Load.
  ''' </summary>
  Private Sub ParentForm_Layout(sender As Object, e As LayoutEventArgs) Handles ParentForm.Layout
    If DesignMode Then SetButtonVisibility()
  End Sub

  Private Sub ParentForm_Load(sender As Object, e As EventArgs) Handles ParentForm.Load
    If DesignMode = False Then SetButtonVisibility()
  End Sub

  ''' <summary>
  ''' Derives every button's visibility from the parent form and the header's flags. Minimize needs
  ''' MinimizeBox, a non-modal form and FormController; restore needs MaximizeBox and
  ''' FormController; close needs FormController alone. Without a parent, five buttons are hidden
  ''' and ButtonOther is left as it was.
  ''' </summary>
  Private Sub SetButtonVisibility()
    If Not ParentForm Is Nothing Then
      If ParentForm.ICSAutoTrack Then
        ViewICSOverviewButton = True
      Else
        ViewICSOverviewButton = False
      End If
      ' ButtonOther appears when at least one of the two history flags is on, and each matching
      ' CustomMenu entry below follows its own flag.
      If iFormCommunicationHistory = True Or iFormNotificationHistory = True Then
        ButtonOther.Visible = True
      Else
        ButtonOther.Visible = False
      End If
      Toolbar.Tools("BtnCommHistory").SharedProps.Visible = iFormCommunicationHistory
      Toolbar.Tools("BtnNotifyInfo").SharedProps.Visible = iFormNotificationHistory

      If FormConfigureButton Then
        ButtonConfigure.Visible = True
      Else
        ButtonConfigure.Visible = False
      End If

      If ParentForm.MinimizeBox And Not ParentForm.Modal Then
        ButtonMinimize.Visible = iFormController
      Else
        ButtonMinimize.Visible = False
      End If

      If ParentForm.MaximizeBox Then
        ButtonRestore.Visible = iFormController
      Else
        ButtonRestore.Visible = False
      End If
      ButtonClose.Visible = iFormController


    Else
      ViewICSOverviewButton = False
      ButtonConfigure.Visible = False
      ButtonClose.Visible = False
      ButtonMinimize.Visible = False
      ButtonRestore.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Each flag setter reapplies visibility at once, so changing a flag after the form is shown
  ''' updates the buttons without a reload.
  ''' </summary>
  Private iFormConfigureButton As Boolean = False
  Public Property FormConfigureButton As Boolean
    Get
      Return iFormConfigureButton
    End Get
    Set(value As Boolean)
      iFormConfigureButton = value
      SetButtonVisibility()
    End Set
  End Property

  Private iFormCommunicationHistory As Boolean = False
  Public Property FormCommunicationHistory As Boolean
    Get
      Return iFormCommunicationHistory
    End Get
    Set(value As Boolean)
      iFormCommunicationHistory = value
      SetButtonVisibility()
    End Set
  End Property

  Private iFormNotificationHistory As Boolean = False
  Public Property FormNotificationHistory As Boolean
    Get
      Return iFormNotificationHistory
    End Get
    Set(value As Boolean)
      iFormNotificationHistory = value
      SetButtonVisibility()
    End Set
  End Property

  ''' <summary>
  ''' The restore button shows the restore image while maximized and the maximize image while
  ''' normal. Each My.Resources read returns a new Bitmap, so the previous images are disposed
  ''' first. Minimizing leaves the images as they are.
  ''' </summary>
  Private Sub SizeChanged_FormController(sender As Object, e As EventArgs) Handles ParentForm.SizeChanged
    If ParentForm.WindowState = FormWindowState.Maximized Then
      DisposeRestoreImages()
      ButtonRestore.Image = My.Resources.restore_16x16_a
      ButtonRestore.ImageHover = My.Resources.restore_16x16_a
      ButtonRestore.ImagePressed = My.Resources.restore_16x16_a
    ElseIf ParentForm.WindowState = FormWindowState.Normal Then
      DisposeRestoreImages()
      ButtonRestore.Image = My.Resources.maximize_16x16_a
      ButtonRestore.ImageHover = My.Resources.maximize_16x16_a
      ButtonRestore.ImagePressed = My.Resources.maximize_16x16_a
    End If
  End Sub

  Private Sub DisposeRestoreImages()
    If ButtonRestore.Image IsNot Nothing Then ButtonRestore.Image.Dispose()
    If ButtonRestore.ImageHover IsNot Nothing Then ButtonRestore.ImageHover.Dispose()
    If ButtonRestore.ImagePressed IsNot Nothing Then ButtonRestore.ImagePressed.Dispose()
  End Sub

  ''' <summary>
  ''' Same action as the ICS overview entry of the window menu.
  ''' </summary>
  Private Sub ICSOverviewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ICSOverviewButton.Click
    If ParentForm IsNot Nothing Then
      ChangeTracker.ShowLog(ParentForm.ID, ParentForm.ICSRecordType)
    End If
  End Sub

  ''' <summary>
  ''' Closes the parent directly; unlike the menu's close entry it does not set DialogResult first.
  ''' </summary>
  Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
    If ParentForm IsNot Nothing Then
      ParentForm.Close()
    End If
  End Sub

  Private Sub ButtonMinimize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMinimize.Click
    If ParentForm IsNot Nothing Then
      ParentForm.WindowState = FormWindowState.Minimized
    End If
  End Sub

  ''' <summary>
  ''' Toggles between Maximized and Normal; a minimized form is maximized.
  ''' </summary>
  Private Sub ButtonRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRestore.Click
    If ParentForm IsNot Nothing Then
      If ParentForm.WindowState = FormWindowState.Maximized Then
        ParentForm.WindowState = FormWindowState.Normal
      Else
        ParentForm.WindowState = FormWindowState.Maximized
      End If

    End If
  End Sub


  Private Sub ParentForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParentForm.VisibleChanged
  End Sub


  ''' <summary>
  ''' Designer-only, like ParentForm_Layout: a style change re-evaluates button visibility while
  ''' designing.
  ''' </summary>
  Private Sub ParentForm_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParentForm.StyleChanged
    If DesignMode Then SetButtonVisibility()
  End Sub

  Private Sub ButtonConfigure_Click(sender As Object, e As EventArgs) Handles ButtonConfigure.Click
    If ParentForm IsNot Nothing Then
      If TypeOf ParentForm Is IForm Then
        CType(ParentForm, IForm).RaiseConfigureEvent()
      End If
    End If
  End Sub

  ''' <summary>
  ''' At run time a controller header on a top-level, non-container form that is in Normal state
  ''' makes the form borderless, so the header serves as its caption. It then calls
  ''' NXStyle_SetPadding with True; every other case calls it with False.
  ''' </summary>
  Private Sub ParentForm_HandleCreated(sender As Object, e As EventArgs) Handles ParentForm.HandleCreated
    If DesignMode = False Then
      If ParentForm IsNot Nothing And FormController = True And ParentForm.WindowState = FormWindowState.Normal And ParentForm.IsMdiChild = False And ParentForm.IsMdiContainer = False Then
        If ParentForm.FormBorderStyle <> FormBorderStyle.None Then ParentForm.FormBorderStyle = FormBorderStyle.None
        ParentForm.NXStyle_SetPadding(True)
      Else
        ParentForm.NXStyle_SetPadding(False)
      End If
    End If
  End Sub

  Private Sub NXStyleForm_Load(sender As Object, e As EventArgs) Handles ParentForm.Load
    If DesignMode = False Then
      If ParentForm IsNot Nothing And FormController = True And ParentForm.WindowState = FormWindowState.Normal And ParentForm.IsMdiChild = False And ParentForm.IsMdiContainer = False Then

      End If
    End If
  End Sub

  Private Sub NXStyleForm_VisibleChanged(sender As Object, e As EventArgs) Handles ParentForm.VisibleChanged
    If Me.Visible Then

    End If
  End Sub

  Private Sub NXStyleForm_Activated(sender As Object, e As EventArgs) Handles ParentForm.Activated
  End Sub

  Private Sub NXStyleForm_Shown(sender As Object, e As EventArgs) Handles ParentForm.Shown
  End Sub

  Private Sub ParentForm_InitializeLayout(sender As Object, e As EventArgs) Handles ParentForm.InitializeLayout
  End Sub

  ''' <summary>
  ''' Opens the custom menu on mouse down, directly below ButtonOther's left edge at the bottom of
  ''' the caption strip.
  ''' </summary>
  Private Sub ButtonOther_MouseDown(sender As Object, e As MouseEventArgs) Handles ButtonOther.MouseDown
    Toolbar.ShowPopup("CustomMenu", Me.PointToScreen(New Point(ButtonOther.Left, HeightHeader)), Me)
  End Sub
#End Region

#Region " docking "

  ''' <summary>
  ''' The setter ignores the value and always docks Top. The property is hidden and not serialized,
  ''' so designer-written code cannot move the header.
  ''' </summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Browsable(False)>
  Public Overrides Property Dock As DockStyle
    Get
      Return MyBase.Dock
    End Get
    Set(ByVal value As DockStyle)
      MyBase.Dock = System.Windows.Forms.DockStyle.Top
    End Set
  End Property

#End Region

#Region " Button "

  ''' <summary>
  ''' Owner-drawn image button with separate normal, hover and pressed images. It tracks hover and
  ''' press itself and raises its own Click only for left clicks. It owns its images and disposes
  ''' them with itself.
  ''' </summary>
  Protected Class IHeaderButton
    Inherits Control

    Public Property Image As Image
    Public Property ImageHover As Image
    Public Property ImagePressed As Image
    Public Property ImageSize As Size
    Public Property Separator As Boolean

#Region " State "

    Private iIsPressed As Boolean = False
    ''' <summary>
    ''' Both state setters repaint, so every mouse transition updates the look at once.
    ''' </summary>
    Private Property IsPressed As Boolean
      Get
        Return iIsPressed
      End Get
      Set(ByVal value As Boolean)
        iIsPressed = value
        Me.Invalidate(False)
      End Set
    End Property

    Private iIsHovered As Boolean = False
    Private Property IsHovered As Boolean
      Get
        Return iIsHovered
      End Get
      Set(ByVal value As Boolean)
        iIsHovered = value
        Me.Invalidate(False)
      End Set
    End Property

#End Region

    Public Sub New()
      Me.SuspendLayout()

      Me.Image = Nothing
      Me.ImageHover = Nothing
      Me.ImagePressed = Nothing
      ' Defaults to a 16-pixel image in a 34-pixel-wide button. The header replaces the size with
      ' 32 or 25 by 35.
      Me.ImageSize = New Size(16, 16)
      Me.Separator = False

      SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
      Me.BackColor = Color.Transparent
      Me.Width = 34
      Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Always reads False and always writes False to the base property, so header buttons never
    ''' take keyboard focus.
    ''' </summary>
    Public Shadows Property TabStop As Boolean
      Get
        Return False
      End Get
      Set(ByVal value As Boolean)
        MyBase.TabStop = False
      End Set
    End Property

    ''' <summary>
    ''' Images are disposed with the button; the header assigns new resource instances to each
    ''' button, so no image is shared between buttons.
    ''' </summary>
    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
      If Not Me.Image Is Nothing Then Me.Image.Dispose()
      If Not Me.ImageHover Is Nothing Then Me.ImageHover.Dispose()
      If Not Me.ImagePressed Is Nothing Then Me.ImagePressed.Dispose()
    End Sub


    ''' <summary>
    ''' Only a left press shows the pressed state, while any button release clears it.
    ''' </summary>
    Private Sub CaptionButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
      If e.Button = Windows.Forms.MouseButtons.Left Then
        Me.IsPressed = True
      End If
    End Sub

    Private Sub CaptionButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
      Me.IsPressed = False
    End Sub

    Private Sub CaptionButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
      Me.IsHovered = True
    End Sub

    Private Sub CaptionButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
      Me.IsHovered = False
    End Sub

    Private Sub CaptionButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
      ' Centers the image in the button: 32 x 35 with a 16 x 16 image gives x = 8 and y =
      ' 9 + 1 = 10. Pressed images are drawn one pixel further right and down.
      Dim x As Single = (Me.Width - ImageSize.Width) \ 2
      Dim y As Single = ((Me.Height - ImageSize.Height) \ 2) + 1

      Dim p As Point = New Point(x, y)
      Dim pd As Point = New Point(p.X + 1, p.Y + 1)

      ' Three looks: neither hovered nor pressed draws the plain image and optional separator;
      ' pressed draws a gray fill with the pressed image one pixel offset; hovered but not pressed
      ' draws a light inset box with the hover image.
      If Not Me.IsHovered Then
        If Not Me.IsPressed Then
          e.Graphics.DrawImage(Me.Image, p.X, p.Y, ImageSize.Width, ImageSize.Height)

          If Me.Separator Then
            Using pen As Pen = New Pen(Color.FromArgb(190, 190, 190))
              e.Graphics.DrawLine(pen, Me.Width - 1, 5, Me.Width - 1, Me.Height - 6)
            End Using
          End If
        Else
          'draw pressed state
          Using b As SolidBrush = New SolidBrush(Color.FromArgb(190, 190, 190))
            e.Graphics.FillRectangle(b, e.ClipRectangle)
          End Using
          e.Graphics.DrawImage(Me.ImagePressed, pd.X, pd.Y, ImageSize.Width, ImageSize.Height)
        End If
      Else
        If Me.IsHovered Then
          If Not Me.IsPressed Then
            'draw hovered state
            Dim r As Rectangle = New Rectangle(New Point(2, 2), New Size(e.ClipRectangle.Width - 4, e.ClipRectangle.Height - 5))
            Using b As SolidBrush = New SolidBrush(Color.FromArgb(200, 200, 200))
              e.Graphics.FillRectangle(b, r)
            End Using

            Using pen As Pen = New Pen(Color.FromArgb(190, 190, 190))
              e.Graphics.DrawRectangle(pen, r)
            End Using

            e.Graphics.DrawImage(Me.ImageHover, p.X, p.Y, ImageSize.Width, ImageSize.Height)
          Else
            Using b As SolidBrush = New SolidBrush(Color.FromArgb(190, 190, 190))
              e.Graphics.FillRectangle(b, e.ClipRectangle)
            End Using
            e.Graphics.DrawImage(Me.ImagePressed, pd.X, pd.Y, ImageSize.Width, ImageSize.Height)
          End If
        End If
      End If
    End Sub
    ''' <summary>
    ''' Handles the base Click and re-raises the shadowed Click only for the left button. Handlers
    ''' attached with Handles X.Click on an IHeaderButton field bind to the shadowed event, so they
    ''' never see right or middle clicks.
    ''' </summary>
    Private Sub WindowsStateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
      Dim args As MouseEventArgs = CType(e, MouseEventArgs)
      If args.Button = MouseButtons.Left Then
        RaiseEvent Click(sender, e)
      End If
    End Sub

    Public Enum ButtonState
      base = 1
      hover = 2
      pressed = 3
    End Enum

    ' Event Click
    Public Shadows Event Click(ByVal sender As Object, ByVal e As EventArgs)
  End Class

#End Region


End Class
