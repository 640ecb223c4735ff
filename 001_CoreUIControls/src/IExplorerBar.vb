' Turns the group and item captions of an Infragistics explorer bar into translatable texts and
' gates the bar's visibility by the session's licence level. Translate first records every
' original caption in OriginValues under a key built from the group's key or index and the item's
' key or index. It then either replaces each caption with Translator.LoadObject's result or, in
' write mode, hands the originals to Translator.SaveObject. The Ctrl+left click handler rebuilds
' the same keys to open frmTranslator for one caption, so the three key builders must stay
' identical. ValidateLicenceLevel forwards licence checks to extended group and item types, while
' the Visible setter applies the licence rule to the bar itself.
Imports Infragistics.Win.UltraWinExplorerBar
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

Public Class IExplorerBar
    Inherits UltraExplorerBar
    Implements ITranslatable
    Implements ILicenceDependent

    'Automatický preklad
    Public Property AutoTranslate As Boolean = True
    'Automatický preklad položiek
    Public Property AutoTranslateItems As Boolean = True
    'Hodnoty prvykov prvkov
    Private OriginValues As New SortedList(Of String, String)
    'Preloží objekt podľa translatoru
    Public Sub Translate() Implements ITranslatable.Translate
        ' Any exception here ends translation silently. Captions already changed keep their new
        ' text, and the enabling step at the end is skipped.
        Try
            'Preklad jazykov dokumentu
            If Not DesignMode And AutoTranslate Then
                'Uloz povodne titsky prvkov
                SaveOriginValues()

                'Premenne pre ukladanie hodnot
                Dim sKeyGroup As String = ""
                ' These holders are reassigned for every group and item, so no value carries over
                ' between iterations.
                Dim sOriginGroup As String = ""
                Dim sKeyItem As String = ""
                Dim sOriginItem As String = ""
                'Spracuj jazyky prvkov
                Select Case Translator.EnableTranslationMode

                    ' All four of these modes share one path: each caption is replaced by what
                    ' Translator.LoadObject returns for this control's location and key, with the
                    ' recorded original text passed along.
                    Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._TranslateOnDemand, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated
                        For Each oGroup As UltraExplorerBarGroup In Groups
                            ' A group without a key is identified by its position, e.g. the group
                            ' at index 2 gets "ebgroup_index2", while a group keyed "Sales" gets
                            ' "ebgroup_keySales". Reordering keyless groups therefore moves their
                            ' translations.
                            If oGroup.Key.Length = 0 Then
                                sKeyGroup = "ebgroup_index" & oGroup.Index
                                ' The recorded original is preferred over the current Text, so a
                                ' repeated Translate call works from the untranslated caption
                                ' rather than from a caption already translated.
                                If OriginValues.ContainsKey(sKeyGroup) Then
                                    sOriginGroup = OriginValues.Item(sKeyGroup)
                                Else
                                    sOriginGroup = oGroup.Text
                                End If
                                oGroup.Text = Translator.LoadObject(TypeExtensions.IxlezaLocation(Me), sKeyGroup, sOriginGroup)
                                'Preloz jednotlive prvky skupiny
                                If AutoTranslateItems Then
                                    For Each oItem As UltraExplorerBarItem In oGroup.Items
                                        If oItem.Key.Length = 0 Then
                                            ' Items in a keyless group are prefixed with the group
                                            ' index, e.g. item index 3 in group 2 gives
                                            ' "2ebitem_index3", and an item keyed "Open" gives
                                            ' "2ebitem_keyOpen".
                                            sKeyItem = oGroup.Index & "ebitem_index" & oItem.Index
                                        Else
                                            sKeyItem = oGroup.Index & "ebitem_key" & oItem.Key
                                        End If

                                        If OriginValues.ContainsKey(sKeyItem) Then
                                            sOriginItem = OriginValues.Item(sKeyItem)
                                        Else
                                            sOriginItem = oItem.Text
                                        End If
                                        oItem.Text = Translator.LoadObject(TypeExtensions.IxlezaLocation(Me), sKeyItem, sOriginItem)
                                    Next
                                End If
                            Else
                                sKeyGroup = "ebgroup_key" + oGroup.Key
                                If OriginValues.ContainsKey(sKeyGroup) Then
                                    sOriginGroup = OriginValues.Item(sKeyGroup)
                                Else
                                    sOriginGroup = oGroup.Text
                                End If
                                oGroup.Text = Translator.LoadObject(TypeExtensions.IxlezaLocation(Me), sKeyGroup, sOriginGroup)
                                'Preloz jednotlive prvky skupiny
                                If AutoTranslateItems Then
                                    For Each oItem As UltraExplorerBarItem In oGroup.Items
                                        If oItem.Key.Length = 0 Then
                                            ' Items in a keyed group are prefixed with the group
                                            ' key, e.g. item index 0 in group "Sales" gives
                                            ' "Salesebitem_index0".
                                            sKeyItem = oGroup.Key & "ebitem_index" & oItem.Index
                                        Else
                                            sKeyItem = oGroup.Key & "ebitem_key" & oItem.Key
                                        End If

                                        If OriginValues.ContainsKey(sKeyItem) Then
                                            sOriginItem = OriginValues.Item(sKeyItem)
                                        Else
                                            sOriginItem = oItem.Text
                                        End If
                                        oItem.Text = Translator.LoadObject(TypeExtensions.IxlezaLocation(Me), sKeyItem, sOriginItem)
                                    Next
                                End If
                            End If
                        Next

                    ' Write mode changes no caption; it stores each original under the same keys
                    ' the load modes read, so they can later be found and translated.
                    Case Translator.TranslatorMode._WriteUntranslated
                        For Each oGroup As UltraExplorerBarGroup In Groups
                            If oGroup.Key.Length = 0 Then
                                sKeyGroup = "ebgroup_index" & oGroup.Index
                                If OriginValues.ContainsKey(sKeyGroup) Then
                                    sOriginGroup = OriginValues.Item(sKeyGroup)
                                Else
                                    sOriginGroup = oGroup.Text
                                End If
                                Translator.SaveObject(TypeExtensions.IxlezaLocation(Me), sKeyGroup, sOriginGroup)
                                'Preloz jednotlive prvky skupiny
                                If AutoTranslateItems Then
                                    For Each oItem As UltraExplorerBarItem In oGroup.Items
                                        If oItem.Key.Length = 0 Then
                                            sKeyItem = oGroup.Index & "ebitem_index" & oItem.Index
                                        Else
                                            sKeyItem = oGroup.Index & "ebitem_key" & oItem.Key
                                        End If

                                        If OriginValues.ContainsKey(sKeyItem) Then
                                            sOriginItem = OriginValues.Item(sKeyItem)
                                        Else
                                            sOriginItem = oItem.Text
                                        End If
                                        Translator.SaveObject(TypeExtensions.IxlezaLocation(Me), sKeyItem, sOriginItem)
                                    Next
                                End If
                            Else
                                sKeyGroup = "ebgroup_key" + oGroup.Key
                                If OriginValues.ContainsKey(sKeyGroup) Then
                                    sOriginGroup = OriginValues.Item(sKeyGroup)
                                Else
                                    sOriginGroup = oGroup.Text
                                End If
                                Translator.SaveObject(TypeExtensions.IxlezaLocation(Me), sKeyGroup, sOriginGroup)
                                'Preloz jednotlive prvky skupiny
                                If AutoTranslateItems Then
                                    For Each oItem As UltraExplorerBarItem In oGroup.Items
                                        If oItem.Key.Length = 0 Then
                                            sKeyItem = oGroup.Key & "ebitem_index" & oItem.Index
                                        Else
                                            sKeyItem = oGroup.Key & "ebitem_key" & oItem.Key
                                        End If

                                        If OriginValues.ContainsKey(sKeyItem) Then
                                            sOriginItem = OriginValues.Item(sKeyItem)
                                        Else
                                            sOriginItem = oItem.Text
                                        End If
                                        Translator.SaveObject(TypeExtensions.IxlezaLocation(Me), sKeyItem, sOriginItem)
                                    Next
                                End If
                            End If
                        Next
                End Select

            End If

            'Enable control
            If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
                ' In on-demand mode the bar is forced enabled, which lets the Ctrl+click handler
                ' receive clicks even on a bar that was disabled.
                MyBase.Enabled = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only keys not yet present are added, so the first caption recorded for a key wins. Text set
    ''' from code after the first Translate is not picked up for existing keys, while newly added
    ''' groups or items get their current text recorded. Items are recorded even when
    ''' AutoTranslateItems is off.
    ''' </summary>
    Private Sub SaveOriginValues()
        'Premenne pre ukladanie hodnot
        Dim sKeyGroup As String = ""
        Dim sKeyItem As String = ""

        'Uloz povodne titsky prvkov
        For Each oGroup As UltraExplorerBarGroup In Groups
            ' This key scheme must match Translate and the click handler exactly, or the stored
            ' original will not be found.
            If oGroup.Key.Length = 0 Then
                sKeyGroup = "ebgroup_index" & oGroup.Index
                If Not OriginValues.ContainsKey(sKeyGroup) Then
                    OriginValues.Add(sKeyGroup, oGroup.Text)
                End If
                'Uloz jednotlive prvky
                For Each oItem As UltraExplorerBarItem In oGroup.Items
                    If oItem.Key.Length = 0 Then
                        sKeyItem = oGroup.Index & "ebitem_index" & oItem.Index
                    Else
                        sKeyItem = oGroup.Index & "ebitem_key" & oItem.Key
                    End If

                    If Not OriginValues.ContainsKey(sKeyItem) Then
                        OriginValues.Add(sKeyItem, oItem.Text)
                    End If
                Next
            Else
                sKeyGroup = "ebgroup_key" + oGroup.Key
                If Not OriginValues.ContainsKey(sKeyGroup) Then
                    OriginValues.Add(sKeyGroup, oGroup.Text)
                End If

                'Uloz jednotlive prvky
                For Each oItem As UltraExplorerBarItem In oGroup.Items
                    If oItem.Key.Length = 0 Then
                        sKeyItem = oGroup.Key & "ebitem_index" & oItem.Index
                    Else
                        sKeyItem = oGroup.Key & "ebitem_key" & oItem.Key
                    End If

                    If Not OriginValues.ContainsKey(sKeyItem) Then
                        OriginValues.Add(sKeyItem, oItem.Text)
                    End If
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Wired to MouseClick despite its name. An item under the cursor takes precedence over its
    ''' group. Only a Ctrl+left click in on-demand mode does anything.
    ''' </summary>
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        'Preskoc vykonanie mouse down
        If DesignMode Or Not Created Then Exit Sub

        If ItemFromPoint(e.Location) IsNot Nothing Then
            Dim oSelItem As UltraExplorerBarItem = ItemFromPoint(e.Location)
            If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
                'Ak bol vybraný Autopreklad
                If AutoTranslate Then
                    ' ModifierKeys must equal Keys.Control exactly, so Ctrl+Shift or Ctrl+Alt
                    ' clicks do not open the translator.
                    If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                        If Not AutoTranslateItems Then
                            MsgBox("Automated translation for item is disabled.")
                        Else
                            'Inicializácia prekladača
                            Dim sKeyItem As String = ""
                            ' The key is rebuilt exactly as in Translate, so the dialog edits the
                            ' same entry that Translate reads.
                            If oSelItem.Group.Key.Length = 0 Then
                                If oSelItem.Key.Length = 0 Then
                                    sKeyItem = oSelItem.Group.Index & "ebitem_index" & oSelItem.Index
                                Else
                                    sKeyItem = oSelItem.Group.Index & "ebitem_key" & oSelItem.Key
                                End If
                            Else
                                If oSelItem.Key.Length = 0 Then
                                    sKeyItem = oSelItem.Group.Key & "ebitem_index" & oSelItem.Index
                                Else
                                    sKeyItem = oSelItem.Group.Key & "ebitem_key" & oSelItem.Key
                                End If
                            End If

                            ' The dialog receives the caption currently shown, not the recorded
                            ' original. On OK the caption is reloaded for the active language, and
                            ' the dialog is disposed whether or not OK was chosen.
                            Dim oTranslator As New frmTranslator(Me, sKeyItem, oSelItem.Text)
                            If oTranslator.ShowDialog = Windows.Forms.DialogResult.OK Then
                                oSelItem.Text = Translator.LoadObjectOnDemand(TypeExtensions.IxlezaLocation(Me), sKeyItem, oSelItem.Text, Translator.ActiveLanguage, True)
                            End If
                            'Uvoľni prekladač
                            oTranslator.Dispose()
                        End If
                    End If
                Else

                    'Dynamické overlay
                    If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                        ' Reached when AutoTranslate is off: the caption is treated as set by code
                        ' and is not offered for manual translation.
                        MsgBox("Dynamic control. Can't be translated outside a code.")
                    End If

                End If
            End If
        ElseIf GroupFromPoint(e.Location) IsNot Nothing Then
            'Preloz grupu ak je to mozne
            Dim oSelGroup As UltraExplorerBarGroup = GroupFromPoint(e.Location)
            If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
                'Ak bol vybraný Autopreklad
                If AutoTranslate Then
                    If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                        'Inicializácia prekladača
                        Dim sGroupKey As String = ""
                        ' The group key format matches Translate; & and + give the same string
                        ' here because both operands are strings.
                        If oSelGroup.Key.Length = 0 Then
                            sGroupKey = "ebgroup_index" & oSelGroup.Index
                        Else
                            sGroupKey = "ebgroup_key" & oSelGroup.Key
                        End If

                        Dim oTranslator As New frmTranslator(Me, sGroupKey, oSelGroup.Text)
                        If oTranslator.ShowDialog = Windows.Forms.DialogResult.OK Then
                            oSelGroup.Text = Translator.LoadObjectOnDemand(TypeExtensions.IxlezaLocation(Me), sGroupKey, oSelGroup.Text, Translator.ActiveLanguage, True)
                        End If
                        'Uvoľni prekladač
                        oTranslator.Dispose()
                    End If
                Else
                    'Dynamické overlay
                    If e.Button = Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                        MsgBox("Dynamic control. Can't be translated outside a code.")
                    End If


                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dropping the recorded originals releases them with the control.
    ''' </summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        OriginValues.Clear()
    End Sub

    'Flag pre nastavenie závislosti objektu na osobitnej licencii (Object má dostupné osobitné vlastnosti len pre osobitnú licensiu)
    Public Property LicenceDependent As Boolean = True
    'Prediska licencie, ktoru implementovalo tlacidlo
    Public Property LicenceLevel As LicenceLevels = LicenceLevels.Null
    'Zoznamom licencii, ktore este povolili vidiet button
    Public Property LicencesAllowed As New List(Of LicenceLevels)
    'Validacia licencnej triedy aktivneho zakaznika
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        'Vykona sa kontrola, ak je control uz vytvoreny
        If Created() Then
            'Prejde skupiny
            For Each oGroup As UltraExplorerBarGroup In Groups
                'Kontroluj groupu
                If TypeOf (oGroup) Is extUltraExplorerBarGroup Then
                    ' Only the extended group and item types carry their own licence check; plain
                    ' groups and items are skipped and stay as they are.
                    CType(oGroup, extUltraExplorerBarGroup).ValidateLicenceLevel()
                End If

                'Prejdi itemy groupy
                For Each oItem As UltraExplorerBarItem In oGroup.Items
                    'Kontroluj item
                    If TypeOf (oItem) Is extUltraExplorerBarItem Then
                        CType(oItem, extUltraExplorerBarItem).ValidateLicenceLevel()
                    End If
                Next
            Next
        End If
    End Sub
    'Prerobenie ovladania visibility
    Public Overloads Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            ' Because the property is declared with Overloads, it hides Control.Visible only when
            ' accessed through this type or ILicenceDependent. A caller holding a plain Control
            ' reference sets visibility without the licence rule.
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            ' In the designer the value passes straight through so the control stays editable
            ' regardless of licence.
            If DesignMode Then
                MyBase.Visible = value
            Else
                'Overenie, ci je item dostupny pre danu instalaciu
                If LicencesAllowed.Count > 0 Then
                    'Zoznam moznych licencii
                    If LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(LicenceLevels.Null) Then
                        ' A non-empty LicencesAllowed list takes precedence over LicenceLevel. The
                        ' requested value is applied only if the session's level is listed or the
                        ' list contains Null; otherwise the bar is forced hidden.
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    'Jedna licencia povolena na spinenie
                    If LicenceLevel = LicenceLevels.Null Or LicenceLevel <= Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        ' Hiding is always honoured, but a request to show can be turned into
                        ' False here, so callers cannot assume Visible reads back what they set.
                        MyBase.Visible = False
                    End If
                End If
            End If
        End Set
    End Property
End Class
