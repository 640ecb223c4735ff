' Tab controls that translate their tab captions and show or hide themselves by the session's
' licence level. ITabControl caches each tab's original caption under a key built from the tab's
' Key or index, then either replaces the caption with the Translator's text or writes the original
' out, depending on the global translation mode; in on-demand mode a Ctrl+left-click on a tab
' opens frmTranslator for that caption. The Visible setters force False when the session licence
' is not allowed, and ITabControl.ValidateLicenceLevel hands the check on to each ITabPage.
' ITabControlBase and ITabControlItems reapply a fixed look on every layout pass.
Imports Ixleza.ERP
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Culture.Translation

Public Class ITabControl
    Inherits Infragistics.Win.UltraWinTabControl.UltraTabControl
    Implements ITranslatable
    Implements ILicenceDependent

    ''' <summary>
    ''' When False, both Translate and the Ctrl+click editor leave the tab captions alone.
    ''' </summary>
    Public Property AutoTranslate As Boolean

    Private Property Translated As Boolean

    Private Property DynamicValue As Boolean

    ''' <summary>
    ''' Maps a translation key to the caption the tab had the first time that key was seen; later
    ''' passes reuse it, so lookups always start from the untranslated text, not from an already
    ''' translated caption. A tab with Key "General" uses "Tab_General"; an unkeyed tab at index 2
    ''' uses "Tab_index2", so an unkeyed tab moved to another position gets a different key.
    ''' </summary>
    Private OriginValues As SortedList(Of String, String)

    Public Sub New()
        MyBase.New()
        Me.AutoTranslate = True
        Me.Translated = False
        Me.DynamicValue = False
        ' Eintrag erstellen
        Me.OriginValues = New SortedList(Of String, String)
    End Sub

    Private Sub Me_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        Me.OriginValues.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing in the designer or when AutoTranslate is False. An exception raised anywhere in
    ''' the pass is caught below, and tabs not yet reached keep their current text.
    ''' </summary>
    Sub Translate() Implements ITranslatable.Translate
        Try
            If Not Me.DesignMode And Me.AutoTranslate = True Then
                ' Four modes load translated captions, _WriteUntranslated stores the originals
                ' instead, and any other mode leaves the tabs unchanged.
                Select Case Ixleza.ERP.Culture.Translation.Translator.EnableTranslationMode
                    Case Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._Translate,
                            Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._ShowUntranslated,
                            Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._ShowTranslated,
                             Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._TranslateOnDemand
                        Dim i As Infragistics.Win.UltraWinTabControl.UltraTabsCollection.TabEnumerator = MyBase.Tabs.GetEnumerator
                        While i.MoveNext
                            Dim tab As Infragistics.Win.UltraWinTabControl.UltraTab = i.Current
                            Dim key As String = ""
                            If tab.Key.Length = 0 Then
                                key = "Tab_index" & tab.Index
                            Else
                                key = "Tab_" & tab.Key
                            End If
                            ' Eintrag erstellen
                            If Not Me.OriginValues.ContainsKey(key) Then Me.OriginValues.Add(key, tab.Text)
                            ' The cached original is passed along with the control's location and
                            ' key, and whatever LoadObject returns becomes the visible caption.
                            tab.Text = Ixleza.ERP.Culture.Translation.Translator.LoadObject(Me.IxlezaLocation(), key, Me.OriginValues.Item(key))
                        End While

                    ' Only writes the cached original captions through SaveObject; the tab text
                    ' itself is not changed in this mode.
                    Case Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._WriteUntranslated

                        Dim i As Infragistics.Win.UltraWinTabControl.UltraTabsCollection.TabEnumerator = MyBase.Tabs.GetEnumerator
                        While i.MoveNext
                            Dim tab As Infragistics.Win.UltraWinTabControl.UltraTab = i.Current
                            Dim key As String = ""
                            If tab.Key.Length = 0 Then
                                key = "Tab_index" & tab.Index
                            Else
                                key = "Tab_" & tab.Key
                            End If
                            ' Eintrag erstellen
                            If Not Me.OriginValues.ContainsKey(key) Then Me.OriginValues.Add(key, tab.Text)
                            Ixleza.ERP.Culture.Translation.Translator.SaveObject(Me.IxlezaLocation(), key, Me.OriginValues.Item(key))
                        End While
                End Select
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A disabled control receives no MouseDown, so in on-demand mode each layout pass enables the
    ''' control again and keeps the Ctrl+click editor reachable.
    ''' </summary>
    Private Sub Me_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        If Ixleza.ERP.Culture.Translation.Translator.EnableTranslationMode = Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then
            Me.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Reacts only to a left click with Control as the sole modifier (Ctrl+Shift does not match),
    ''' in on-demand mode, with AutoTranslate on, and over a tab header; TabFromPoint returns
    ''' Nothing for a click outside the headers.
    ''' </summary>
    Private Sub IListView_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Ixleza.ERP.Culture.Translation.Translator.EnableTranslationMode = Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then
            If Me.AutoTranslate = True Then
                If e.Button = System.Windows.Forms.MouseButtons.Left And System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                    If Not Me.TabFromPoint(e.Location) Is Nothing Then
                        Dim selectedTab As Infragistics.Win.UltraWinTabControl.UltraTab = Me.TabFromPoint(e.Location)
                        If selectedTab.Key.Length = 0 Then
                            Dim key As String = ("Tab_index" & selectedTab.Index)
                            If Not Me.OriginValues.ContainsKey(key) Then Me.OriginValues.Add(key, selectedTab.Text)
                            ' The editor gets the control, the key and the original caption. Only
                            ' on OK is the caption reloaded for the active language and the
                            ' control repainted; cancelling leaves the text as it was.
                            Dim ft As New frmTranslator(Me, key, Me.OriginValues.Item(key))
                            If ft.ShowDialog = Windows.Forms.DialogResult.OK Then
                                selectedTab.Text = Ixleza.ERP.Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation(), key, Me.OriginValues.Item(key), Ixleza.ERP.Culture.Translation.Translator.ActiveLanguage, True)
                                MyBase.Refresh()
                            End If

                            ' A form shown with ShowDialog is not disposed when it closes, so it
                            ' is released here on both the OK and the cancel path.
                            ft.Dispose()

                        Else
                            ' Same flow as the unkeyed branch, but keyed by the tab's Key so the
                            ' entry stays tied to that tab wherever it sits.
                            Dim key As String = ("Tab_" & selectedTab.Key)
                            If Not Me.OriginValues.ContainsKey(key) Then Me.OriginValues.Add(key, selectedTab.Text)
                            Dim ft As New frmTranslator(Me, key, Me.OriginValues.Item(key))
                            If ft.ShowDialog = Windows.Forms.DialogResult.OK Then
                                selectedTab.Text = Ixleza.ERP.Culture.Translation.Translator.LoadObjectOnDemand(Me.IxlezaLocation(), key, Me.OriginValues.Item(key), Ixleza.ERP.Culture.Translation.Translator.ActiveLanguage, True)
                                MyBase.Refresh()
                            End If

                            ft.Dispose()
                        End If

                    End If

                End If

            End If
        End If
    End Sub

#Region "Licence Handling"
    Public Property LicenceDependent As Boolean = True

    ''' <summary>
    ''' Used only while LicencesAllowed is empty; None means no minimum level.
    ''' </summary>
    Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = LicenceLevels.None

    ''' <summary>
    ''' When it holds any entry, it decides visibility alone and LicenceLevel is ignored; listing
    ''' None allows every session licence.
    ''' </summary>
    Public Property LicencesAllowed As New List(Of Ixleza.ERP.Licencing.LicenceLevels)

    ''' <summary>
    ''' Runs only once the control has been created. Only tabs that are ITabPage instances check
    ''' themselves; plain UltraTab items are left as they are.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            Dim tabenu As Infragistics.Win.UltraWinTabControl.UltraTabsCollection.TabEnumerator = MyBase.Tabs.GetEnumerator
            While tabenu.MoveNext
                Dim tp As Infragistics.Win.UltraWinTabControl.UltraTab = tabenu.Current
                If TypeOf tp Is ITabPage Then CType(tp, ITabPage).ValidateLicenceLevel()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Shadows the base Visible, so the licence gate applies only when the property is set through
    ''' this type or ILicenceDependent; a set made through a base-class reference goes straight to
    ''' the control. In the designer the value always passes through.
    ''' </summary>
    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set
            If Me.DesignMode Then
                MyBase.Visible = value
            Else
                ' With LicencesAllowed = {A, B}, a session licence C turns a request for True into
                ' False; assigning False always hides the control whatever the licence.
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.None) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                    Return
                End If

                ' Levels compare by order: a required level with underlying value 2 shows for a
                ' session level of 2 or 3 and hides for 1.
                If LicenceLevel = LicenceLevels.None Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property
#End Region
End Class


''' <summary>
''' Applies the same licence gate as ITabControl to a tab page's control, again only when Visible is
''' assigned through this type or the interface.
''' </summary>
Public Class ITabPageControl : Inherits Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Implements ILicenceDependent
#Region "Licence Handling"

    Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = LicenceLevels.None

    Public Property LicencesAllowed As New List(Of Ixleza.ERP.Licencing.LicenceLevels)

    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set
            If Me.DesignMode Then
                MyBase.Visible = value
            Else
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.None) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                    Return
                End If

                If LicenceLevel = LicenceLevels.None Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Deliberately empty, so a page control is rechecked only when its Visible property is
    ''' assigned again.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
    End Sub
#End Region
End Class

''' <summary>
''' UltraTab is not a Control and has no DesignMode, so the Visible setter below checks the licence
''' in every context, including the designer.
''' </summary>
Public Class ITabPage
    Inherits Infragistics.Win.UltraWinTabControl.UltraTab
    Implements ILicenceDependent

#Region "Licence Handling"

    Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = LicenceLevels.None

    Public Property LicencesAllowed As New List(Of Ixleza.ERP.Licencing.LicenceLevels)

    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set

            If LicencesAllowed.Count > 0 Then
                If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.None) Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
                Return
            End If

            If LicenceLevel = LicenceLevels.None Or LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                MyBase.Visible = value
            Else
                MyBase.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Can only hide the tab, never show it: a tab hidden under one licence stays hidden after the
    ''' licence allows it, until Visible is set to True again. Assigning False through the shadowing
    ''' setter always passes through unchanged.
    ''' </summary>
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel

        If LicencesAllowed.Count > 0 Then
            ' The list check runs first, and if it passes, the LicenceLevel minimum is still
            ' applied below.
            If Not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(LicenceLevels.None) Then
                Me.Visible = False
                Return
            End If

        End If

        If Not LicenceLevel = LicenceLevels.None Then
            If Not LicenceLevel <= Session.Info.Licence.LicenceLevel Then
                Me.Visible = False
                Return
            End If
        End If
    End Sub
#End Region
End Class
''' <summary>
''' Re-applies its whole appearance on every Layout event, so any value set for these properties in
''' the designer or in code is overwritten on the next layout pass. Its look is the Office2010Ribbon
''' style with a blue client border and no gap before the first tab.
''' </summary>
Public Class ITabControlBase
    Inherits ITabControl


    Public Sub New()
    End Sub

    Private Sub SetBaseLayout()
        Me.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        Me.UseAppStyling = False
        Me.TabPageMargins.Top = 5
        Me.TabPageMargins.Bottom = 0
        Me.TabPageMargins.Left = 0
        Me.TabPageMargins.Right = 0

        Me.ActiveTabAppearance.BackColor = Color.FromArgb(1, 141, 192)
        Me.ActiveTabAppearance.BackColor2 = Color.FromArgb(0, 94, 141)
        Me.ActiveTabAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.ActiveTabAppearance.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Me.ActiveTabAppearance.BorderColor = Color.Transparent
        Me.ActiveTabAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False

        Me.Appearance.BackColor = Color.WhiteSmoke
        Me.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Me.Appearance.BorderColor = Color.Transparent
        Me.Appearance.BorderColor2 = Color.Transparent
        Me.Appearance.BorderColor3DBase = Color.Transparent
        Me.Appearance.ForeColor = Color.FromArgb(0, 94, 141)
        Me.Appearance.FontData.SizeInPoints = 10

        Me.ClientAreaAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Me.ClientAreaAppearance.BorderColor = Color.FromArgb(0, 94, 141)
        Me.ClientAreaAppearance.BorderColor2 = Color.Transparent

        Me.SelectedTabAppearance.BackColor = Color.FromArgb(0, 94, 141)
        Me.SelectedTabAppearance.BackColor2 = Color.FromArgb(0, 94, 141)
        Me.SelectedTabAppearance.ForeColor = Color.White

        Me.TabHeaderAreaAppearance.BackColor = Color.WhiteSmoke
        Me.TabHeaderAreaAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None

        Me.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010Ribbon
        Me.SpaceBeforeTabs = 0
        Me.TabPadding = New Size(4, 4)

    End Sub

    Private Sub ITabControlItems_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Me.SetBaseLayout()
    End Sub
End Class
''' <summary>
''' Shares the layout-driven restyling of ITabControlBase, but uses the VisualStudio2005 style, a
''' transparent client border, a 10-pixel gap before the first tab and tighter tab padding.
''' </summary>
Public Class ITabControlItems
    Inherits ITabControl


    Public Sub New()
        ' Double buffering reduces flicker from the repaints caused by restyling on every layout
        ' pass.
        Me.DoubleBuffered = True
    End Sub

    Private Sub SetBaseLayout()
        Me.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        Me.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        Me.UseAppStyling = False
        Me.TabPageMargins.Top = 5
        Me.TabPageMargins.Bottom = 0
        Me.TabPageMargins.Left = 0
        Me.TabPageMargins.Right = 0

        Me.ActiveTabAppearance.BackColor = Color.FromArgb(1, 141, 192)
        Me.ActiveTabAppearance.BackColor2 = Color.FromArgb(0, 94, 141)
        Me.ActiveTabAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.ActiveTabAppearance.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Me.ActiveTabAppearance.BorderColor = Color.Transparent
        Me.ActiveTabAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False

        Me.Appearance.BackColor = Color.WhiteSmoke
        Me.Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Me.Appearance.BorderColor = Color.Transparent
        Me.Appearance.BorderColor2 = Color.Transparent
        Me.Appearance.BorderColor3DBase = Color.Transparent
        Me.Appearance.ForeColor = Color.FromArgb(0, 94, 141)
        Me.Appearance.FontData.SizeInPoints = 10

        Me.ClientAreaAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Me.ClientAreaAppearance.BorderColor = Color.Transparent
        Me.ClientAreaAppearance.BorderColor2 = Color.Transparent

        Me.SelectedTabAppearance.BackColor = Color.FromArgb(0, 94, 141)
        Me.SelectedTabAppearance.BackColor2 = Color.FromArgb(0, 94, 141)
        Me.SelectedTabAppearance.ForeColor = Color.White

        Me.TabHeaderAreaAppearance.BackColor = Color.WhiteSmoke
        Me.TabHeaderAreaAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None

        Me.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
        Me.SpaceBeforeTabs = 10
        ' The negative width pulls the tab text closer to the tab edges than the default padding
        ' would.
        Me.TabPadding = New Size(-2, 1)

    End Sub

    Private Sub ITabControlItems_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Me.SetBaseLayout()
    End Sub
End Class
