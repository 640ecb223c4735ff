' Creates the eight navigation buttons of an IMDIFormMainPanel, places them in the panel's
' Controls and lays them out in one row. Every button's ClickButton event is routed through
' RaiseClickButton, so a host listens to this list's single ClickButton event and tells buttons
' apart by the argument. The constructor runs in a fixed order: it creates the buttons and wires
' their handlers, picks images for the active language in RenderImages, adds the buttons to the
' parent, and then runs Reposition to set positions and shortcuts. Dispose unhooks the handlers
' and disposes each button.
Imports System.ComponentModel

Public Class IMDIFormMainPanelButtonList
    Implements IDisposable

    ''' <summary>
    ''' Raised once per click on any of the eight buttons, carrying the button that was clicked, so
    ''' one subscriber covers the whole strip.
    ''' </summary>
    Public Event ClickButton(Btn As IMDIFormMainPanelButton)
    ''' <summary>
    ''' This is the shared handler the constructor attaches to every button's ClickButton event and
    ''' Dispose detaches again. Because it is Friend, other code in the same assembly can also raise
    ''' the list event directly.
    ''' </summary>
    Friend Sub RaiseClickButton(Btn As IMDIFormMainPanelButton)
        RaiseEvent ClickButton(Btn)
    End Sub

    '########################################## CONTROL PROPERITES

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property Toolbar As IToolbar = Nothing

    ''' <summary>
    ''' Backing fields for the read-only properties below. Each is assigned exactly once, in the
    ''' constructor, and disposed in Dispose.
    ''' </summary>
    Private WithEvents BtnHome As IMDIFormMainPanelButton
    Private WithEvents BtnDashboard As IMDIFormMainPanelButton
    Private WithEvents BtnScheduler As IMDIFormMainPanelButton
    Private WithEvents BtnCalendar As IMDIFormMainPanelButton
    Private WithEvents BtnSellmanager As IMDIFormMainPanelButton
    Private WithEvents BtnFavorites As IMDIFormMainPanelButton
    Private WithEvents BtnCatalogs As IMDIFormMainPanelButton
    Private WithEvents BtnMessageCenter As IMDIFormMainPanelButton


    ''' <summary>
    ''' Content visibility has the designer serialize the button's own settings rather than a new
    ''' reference, because the property is read-only and the button instance always comes from the
    ''' constructor.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Home As IMDIFormMainPanelButton
        Get
            Return BtnHome
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Dashboard As IMDIFormMainPanelButton
        Get
            Return BtnDashboard
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Scheduler As IMDIFormMainPanelButton
        Get
            Return BtnScheduler
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Calendar As IMDIFormMainPanelButton
        Get
            Return BtnCalendar
        End Get
    End Property


    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Sellmanager As IMDIFormMainPanelButton
        Get
            Return BtnSellmanager
        End Get
    End Property


    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Favorites As IMDIFormMainPanelButton
        Get
            Return BtnFavorites
        End Get
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Catalogs As IMDIFormMainPanelButton
        Get
            Return BtnCatalogs
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property MessageCenter As IMDIFormMainPanelButton
        Get
            Return BtnMessageCenter
        End Get
    End Property

    '########################################## INTERNAL PROPERTIES

    Private WithEvents Parent As IMDIFormMainPanel = Nothing

    '########################################## CONTROL METHODS

    Public Sub New(Parent As IMDIFormMainPanel)
        ' The parent is stored first because the buttons are added to its Controls collection
        ' further down, and Dispose later clears this reference.
        Me.Parent = Parent

        ' Every button receives this list as its owner. Favorites and Catalogs are the only ones
        ' built with True as the second argument, and all the others get False.
        BtnHome = New IMDIFormMainPanelButton(Me, False)
        ' Each subscription uses the same RaiseClickButton delegate, which Dispose removes with a
        ' matching RemoveHandler for each button.
        AddHandler Home.ClickButton, AddressOf RaiseClickButton
        BtnDashboard = New IMDIFormMainPanelButton(Me, False)
        AddHandler Dashboard.ClickButton, AddressOf RaiseClickButton
        BtnScheduler = New IMDIFormMainPanelButton(Me, False)
        AddHandler Scheduler.ClickButton, AddressOf RaiseClickButton
        BtnCalendar = New IMDIFormMainPanelButton(Me, False)
        AddHandler Calendar.ClickButton, AddressOf RaiseClickButton
        BtnSellmanager = New IMDIFormMainPanelButton(Me, False)
        AddHandler Sellmanager.ClickButton, AddressOf RaiseClickButton
        BtnFavorites = New IMDIFormMainPanelButton(Me, True)
        AddHandler Favorites.ClickButton, AddressOf RaiseClickButton
        BtnCatalogs = New IMDIFormMainPanelButton(Me, True)
        AddHandler Catalogs.ClickButton, AddressOf RaiseClickButton
        BtnMessageCenter = New IMDIFormMainPanelButton(Me, False)
        ' This is wired through the field rather than the MessageCenter property, but the property
        ' only returns that field, so it is the same object.
        AddHandler BtnMessageCenter.ClickButton, AddressOf RaiseClickButton

        ' Images are assigned before the buttons are added to the parent, so each button already
        ' holds its language-specific pictures when it first appears.
        RenderImages()

        ' The buttons are added in the same left-to-right order that Reposition uses, with
        ' MessageCenter placed before Sellmanager, which differs from the order of the field
        ' declarations.
        Me.Parent.Controls.Add(Home)
        Me.Parent.Controls.Add(Dashboard)
        Me.Parent.Controls.Add(Scheduler)
        Me.Parent.Controls.Add(Calendar)
        Me.Parent.Controls.Add(MessageCenter)
        Me.Parent.Controls.Add(Sellmanager)
        Me.Parent.Controls.Add(Favorites)
        Me.Parent.Controls.Add(Catalogs)

        ' Reposition reads each button's Visible and Width, so it runs last, once the buttons
        ' exist, have their images and belong to the parent. The constructor is its only caller in
        ' this class.
        Reposition()
    End Sub

    ''' <summary>
    ''' Sets the normal, hover and pressed image of all eight buttons from project resources, chosen
    ''' by the translator's active language. Each call overwrites all 24 image properties, so
    ''' calling it again replaces whatever images were set before.
    ''' </summary>
    Friend Sub RenderImages()
        ' Each branch follows one pattern: the resource with suffix _2 goes to Image, the one with
        ' _1 to ImageHover, and the one with _3 to ImagePressed.
        Select Case Ixleza.ERP.Culture.Translation.Translator.ActiveLanguage
            ' The cs branch and the Case Else fallback assign identical resources.
            Case Ixleza.ElvaLia.Culture.Languages.cs
                With Home
                    .Image = My.Resources.home_CZ_2
                    .ImageHover = My.Resources.home_CZ_1
                    .ImagePressed = My.Resources.home_CZ_3
                End With
                With Dashboard
                    .Image = My.Resources.das_CZ_2
                    .ImageHover = My.Resources.das_CZ_1
                    .ImagePressed = My.Resources.das_CZ_3
                End With
                With Scheduler
                    .Image = My.Resources.task_CZ_2
                    .ImageHover = My.Resources.task_CZ_1
                    .ImagePressed = My.Resources.task_CZ_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_CZ_2
                    .ImageHover = My.Resources.kalen_CZ_1
                    .ImagePressed = My.Resources.kalen_CZ_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_CZ_2
                    .ImageHover = My.Resources.sell_CZ_1
                    .ImagePressed = My.Resources.sell_CZ_3
                End With

                With Favorites
                    .Image = My.Resources.fav_CZ_2
                    .ImageHover = My.Resources.fav_CZ_1
                    .ImagePressed = My.Resources.fav_CZ_3
                End With

                ' Catalogs takes the cat_cz resources in every branch, so its images stay the same
                ' whatever the active language is.
                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                ' Message center uses the msg_CZ resources, and every other branch below assigns
                ' the same three resources to this button.
                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
            ' The de, en, hu, pl and sk branches pick language-suffixed resources for Home,
            ' Dashboard, Scheduler, Calendar, Sellmanager and Favorites only.
            Case Ixleza.ElvaLia.Culture.Languages.de
                With Home
                    .Image = My.Resources.home_DE_2
                    .ImageHover = My.Resources.home_DE_1
                    .ImagePressed = My.Resources.home_DE_3
                End With
                With Dashboard
                    .Image = My.Resources.das_DE_2
                    .ImageHover = My.Resources.das_DE_1
                    .ImagePressed = My.Resources.das_DE_3
                End With
                With Scheduler
                    .Image = My.Resources.task_DE_2
                    .ImageHover = My.Resources.task_DE_1
                    .ImagePressed = My.Resources.task_DE_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_DE_2
                    .ImageHover = My.Resources.kalen_DE_1
                    .ImagePressed = My.Resources.kalen_DE_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_DE_2
                    .ImageHover = My.Resources.sell_DE_1
                    .ImagePressed = My.Resources.sell_DE_3
                End With

                With Favorites
                    .Image = My.Resources.fav_DE_2
                    .ImageHover = My.Resources.fav_DE_1
                    .ImagePressed = My.Resources.fav_DE_3
                End With

                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
            Case Ixleza.ElvaLia.Culture.Languages.en
                With Home
                    .Image = My.Resources.home_EN_2
                    .ImageHover = My.Resources.home_EN_1
                    .ImagePressed = My.Resources.home_EN_3
                End With
                With Dashboard
                    .Image = My.Resources.das_EN_2
                    .ImageHover = My.Resources.das_EN_1
                    .ImagePressed = My.Resources.das_EN_3
                End With
                With Scheduler
                    .Image = My.Resources.task_EN_2
                    .ImageHover = My.Resources.task_EN_1
                    .ImagePressed = My.Resources.task_EN_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_EN_2
                    .ImageHover = My.Resources.kalen_EN_1
                    .ImagePressed = My.Resources.kalen_EN_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_EN_2
                    .ImageHover = My.Resources.sell_EN_1
                    .ImagePressed = My.Resources.sell_EN_3
                End With

                With Favorites
                    .Image = My.Resources.fav_EN_2
                    .ImageHover = My.Resources.fav_EN_1
                    .ImagePressed = My.Resources.fav_EN_3
                End With

                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
            Case Ixleza.ElvaLia.Culture.Languages.hu
                With Home
                    .Image = My.Resources.home_HU_2
                    .ImageHover = My.Resources.home_HU_1
                    .ImagePressed = My.Resources.home_HU_3
                End With
                With Dashboard
                    .Image = My.Resources.das_HU_2
                    .ImageHover = My.Resources.das_HU_1
                    .ImagePressed = My.Resources.das_HU_3
                End With
                With Scheduler
                    .Image = My.Resources.task_HU_2
                    .ImageHover = My.Resources.task_HU_1
                    .ImagePressed = My.Resources.task_HU_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_HU_2
                    .ImageHover = My.Resources.kalen_HU_1
                    .ImagePressed = My.Resources.kalen_HU_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_HU_2
                    .ImageHover = My.Resources.sell_HU_1
                    .ImagePressed = My.Resources.sell_HU_3
                End With

                With Favorites
                    .Image = My.Resources.fav_HU_2
                    .ImageHover = My.Resources.fav_HU_1
                    .ImagePressed = My.Resources.fav_HU_3
                End With

                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
            Case Ixleza.ElvaLia.Culture.Languages.pl
                With Home
                    .Image = My.Resources.home_PL_2
                    .ImageHover = My.Resources.home_PL_1
                    .ImagePressed = My.Resources.home_PL_3
                End With
                With Dashboard
                    .Image = My.Resources.das_PL_2
                    .ImageHover = My.Resources.das_PL_1
                    .ImagePressed = My.Resources.das_PL_3
                End With
                With Scheduler
                    .Image = My.Resources.task_PL_2
                    .ImageHover = My.Resources.task_PL_1
                    .ImagePressed = My.Resources.task_PL_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_PL_2
                    .ImageHover = My.Resources.kalen_PL_1
                    .ImagePressed = My.Resources.kalen_PL_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_PL_2
                    .ImageHover = My.Resources.sell_PL_1
                    .ImagePressed = My.Resources.sell_PL_3
                End With

                With Favorites
                    .Image = My.Resources.fav_PL_2
                    .ImageHover = My.Resources.fav_PL_1
                    .ImagePressed = My.Resources.fav_PL_3
                End With

                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
            Case Ixleza.ElvaLia.Culture.Languages.sk
                With Home
                    .Image = My.Resources.home_SK_2
                    .ImageHover = My.Resources.home_SK_1
                    .ImagePressed = My.Resources.home_SK_3
                End With
                With Dashboard
                    .Image = My.Resources.das_SK_2
                    .ImageHover = My.Resources.das_SK_1
                    .ImagePressed = My.Resources.das_SK_3
                End With
                With Scheduler
                    .Image = My.Resources.task_SK_2
                    .ImageHover = My.Resources.task_SK_1
                    .ImagePressed = My.Resources.task_SK_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_SK_2
                    .ImageHover = My.Resources.kalen_SK_1
                    .ImagePressed = My.Resources.kalen_SK_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_SK_2
                    .ImageHover = My.Resources.sell_SK_1
                    .ImagePressed = My.Resources.sell_SK_3
                End With

                With Favorites
                    .Image = My.Resources.fav_SK_2
                    .ImageHover = My.Resources.fav_SK_1
                    .ImagePressed = My.Resources.fav_SK_3
                End With

                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
            ' Any language not listed above, including one added to the enumeration later, falls
            ' back to the cs image set instead of leaving the buttons without images.
            Case Else

                With Home
                    .Image = My.Resources.home_CZ_2
                    .ImageHover = My.Resources.home_CZ_1
                    .ImagePressed = My.Resources.home_CZ_3
                End With
                With Dashboard
                    .Image = My.Resources.das_CZ_2
                    .ImageHover = My.Resources.das_CZ_1
                    .ImagePressed = My.Resources.das_CZ_3
                End With
                With Scheduler
                    .Image = My.Resources.task_CZ_2
                    .ImageHover = My.Resources.task_CZ_1
                    .ImagePressed = My.Resources.task_CZ_3
                End With
                With Calendar
                    .Image = My.Resources.kalen_CZ_2
                    .ImageHover = My.Resources.kalen_CZ_1
                    .ImagePressed = My.Resources.kalen_CZ_3
                End With
                With Sellmanager
                    .Image = My.Resources.sell_CZ_2
                    .ImageHover = My.Resources.sell_CZ_1
                    .ImagePressed = My.Resources.sell_CZ_3
                End With

                With Favorites
                    .Image = My.Resources.fav_CZ_2
                    .ImageHover = My.Resources.fav_CZ_1
                    .ImagePressed = My.Resources.fav_CZ_3
                End With

                With Catalogs
                    .Image = My.Resources.cat_cz_2
                    .ImageHover = My.Resources.cat_cz_1
                    .ImagePressed = My.Resources.cat_cz_3
                End With

                With BtnMessageCenter
                    .Image = My.Resources.msg_CZ_2
                    .ImageHover = My.Resources.msg_CZ_1
                    .ImagePressed = My.Resources.msg_CZ_3
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Places the buttons in one row at Top 9 and assigns their keyboard shortcuts. X is a running
    ''' left edge that only visible buttons advance, so hidden buttons take up no space in the row.
    ''' </summary>
    Private Sub Reposition()
        ' The first button starts 13 pixels from the parent's left edge. Example: if Home is
        ' visible and 80 wide, X becomes 13 + 80 + 10 = 103 and Dashboard's Left is 103.
        Dim X As Integer = 13

        ' The first four buttons get the plain function keys F1 to F4 and leave ShortcutControl
        ' unset.
        With Home
            .Shortcut = Keys.F1
            .Top = 9
            .Left = X
            ' A hidden button still receives Left = X but leaves X unchanged, so the next button
            ' gets the same Left. Example: if Dashboard is hidden after Home ends at 103,
            ' Dashboard and Scheduler both get Left 103.
            If .Visible Then X = X + .Width + 10
        End With
        With Dashboard
            .Shortcut = Keys.F2
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
        With Scheduler
            .Shortcut = Keys.F3
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
        With Calendar
            .Shortcut = Keys.F4
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
        ' Message center comes fifth in the row, before Sellmanager, matching the order in which
        ' the constructor adds the buttons to the parent.
        With MessageCenter
            .Shortcut = Keys.M
            ' The last four buttons use letter keys (M, P, B, K) with ShortcutControl set, unlike
            ' the function keys F1 to F4 above.
            .ShortcutControl = True
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
        With Sellmanager
            .Shortcut = Keys.P
            .ShortcutControl = True
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
        With Favorites
            .Shortcut = Keys.B
            .ShortcutControl = True
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
        With Catalogs
            .Shortcut = Keys.K
            .ShortcutControl = True
            .Top = 9
            .Left = X
            If .Visible Then X = X + .Width + 10
        End With
    End Sub


#Region "dispose"

    ''' <summary>
    ''' Set once the first Dispose call finishes, so any later call skips the whole cleanup block.
    ''' </summary>
    Private disposedValue As Boolean ' Zjistit nadbytečné volání

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The cleanup below runs for both values of disposing, because only the empty block is
        ' conditional on it.
        If Not Me.disposedValue Then
            If disposing Then
                ' Odstranit spravovaný stav (spravované objekty).
            End If

            ' Clearing the parent reference removes this list's link to the panel. The buttons
            ' themselves are not taken out of the parent's Controls here.
            Me.Parent = Nothing
            ' Uvolnit nespravované prostředky (neuspravované objekty) a přepsat následující metodu Finalize().
            ' Nastavit velké pole na hodnotu Null.
            RemoveHandler Home.ClickButton, AddressOf RaiseClickButton
            ' Each RemoveHandler runs before its button's Dispose, so the button no longer reaches
            ' RaiseClickButton while or after it is being torn down.
            BtnHome.Dispose()
            RemoveHandler Dashboard.ClickButton, AddressOf RaiseClickButton
            BtnDashboard.Dispose()
            RemoveHandler Scheduler.ClickButton, AddressOf RaiseClickButton
            BtnScheduler.Dispose()
            RemoveHandler Calendar.ClickButton, AddressOf RaiseClickButton
            BtnCalendar.Dispose()
            RemoveHandler Sellmanager.ClickButton, AddressOf RaiseClickButton
            BtnSellmanager.Dispose()
            RemoveHandler Favorites.ClickButton, AddressOf RaiseClickButton
            BtnFavorites.Dispose()
            RemoveHandler Catalogs.ClickButton, AddressOf RaiseClickButton
            BtnCatalogs.Dispose()
            RemoveHandler BtnMessageCenter.ClickButton, AddressOf RaiseClickButton
            BtnMessageCenter.Dispose()
            RenderImages()
        End If
        ' The flag is set even on the path that did nothing, which keeps repeated Dispose calls
        ' harmless.
        Me.disposedValue = True
    End Sub

    ' Tento kód přidává Visual Basic a umožňuje správně implementovat vzor Dispose.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Tento kód neupravujte. Metodu Dispose(disposing As Boolean) nahraďte kódem vyčištění výše.
        Dispose(True)
    End Sub

#End Region


End Class
