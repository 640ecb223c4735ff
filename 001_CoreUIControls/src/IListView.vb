' Extends the Infragistics list view with text search, fixed styling and translation of column
' headers. SearchText and ClearSearch show or hide items, then hide groups left with no visible
' item, all inside BeginUpdate/EndUpdate so the list repaints once. The EndUpdate overloads then
' reset the selection unless the ISelectFirstVisible flag is set, and iSearchInProgress is True
' only while a search or clear runs. Translate and the Ctrl+click handler share key prefixes
' ("MainCol_", "Col_") with the Translator, and OriginValues keeps each header's first text so
' that translating again starts from the original wording.
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinScrollBar
Imports Ixleza.Core
Imports System.ComponentModel
Imports Ixleza.ERP.Culture.Translation

Public Class IListView
    Inherits UltraListView
    Implements ITranslatable

    ''' <summary>
    ''' When False, neither Translate nor the Ctrl+click header editing changes any column text.
    ''' </summary>
    Public Property AutoTranslate As Boolean = True

    ''' <summary>
    ''' Maps a translation key to the header text seen the first time Translate met that key. Later
    ''' calls read the original from here, not the already translated header. It is cleared on
    ''' dispose.
    ''' </summary>
    Private OriginValues As New SortedList(Of String, String)
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        OriginValues.Clear()
    End Sub
    ''' <summary>
    ''' Runs only at run time. In the display modes it replaces each header with
    ''' Translator.LoadObject's result for its key. In _WriteUntranslated it passes each original
    ''' text to Translator.SaveObject and leaves the headers as they are. Any exception is
    ''' swallowed, so a translation failure leaves the headers unchanged from that point on.
    ''' </summary>
    Private Sub Translate() Implements ITranslatable.Translate
        Try
            If DesignMode = False And AutoTranslate = True Then
                Dim objKey As String = ""
                Select Case Translator.EnableTranslationMode
                    Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                        objKey = "MainCol_" & MainColumn.Key
                        ' ContainsKey guards Add, because SortedList.Add throws on a duplicate
                        ' key. A second Translate call therefore reuses the first stored text.
                        If Not OriginValues.ContainsKey(objKey) Then OriginValues.Add(objKey, MainColumn.Text)
                        MainColumn.Text = Translator.LoadObject(Me.IxlezaLocation, objKey, OriginValues(objKey))
                        For Each objColumn As UltraListViewSubItemColumn In SubItemColumns
                            objKey = "Col_" & objColumn.Key
                            If Not OriginValues.ContainsKey(objKey) Then OriginValues.Add(objKey, objColumn.Text)
                            objColumn.Text = Translator.LoadObject(Me.IxlezaLocation, objKey, OriginValues(objKey))
                        Next
                    Case Translator.TranslatorMode._WriteUntranslated
                        objKey = "MainCol_" & MainColumn.Key
                        If Not OriginValues.ContainsKey(objKey) Then OriginValues.Add(objKey, MainColumn.Text)
                        Translator.SaveObject(Me.IxlezaLocation, objKey, OriginValues(objKey))
                        For Each objColumn As UltraListViewSubItemColumn In SubItemColumns
                            objKey = "Col_" & objColumn.Key
                            If Not OriginValues.ContainsKey(objKey) Then OriginValues.Add(objKey, objColumn.Text)
                            Translator.SaveObject(Me.IxlezaLocation, objKey, OriginValues(objKey))
                        Next
                End Select
            End If
        Catch ex As Exception
            'Ignore
        End Try
    End Sub
    ''' <summary>
    ''' In on-demand mode, a left click with only Control held on a column header opens
    ''' frmTranslator for that header. Ctrl+Shift does not match, because ModifierKeys must equal
    ''' Keys.Control exactly.
    ''' </summary>
    Private Sub IListView_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If AutoTranslate Then
                If e.Button = Windows.Forms.MouseButtons.Left And ModifierKeys = Keys.Control Then
                    If ControlUIElement.ElementFromPoint(e.Location) IsNot Nothing Then
                        ' The header test is made on the parent of the element under the cursor,
                        ' not on the element itself.
                        If ControlUIElement.ElementFromPoint(e.Location).Parent IsNot Nothing Then
                            'Spaltennamen
                            If TypeOf (ControlUIElement.ElementFromPoint(e.Location).Parent) Is UltraListViewColumnHeaderUIElement Then
                                Dim objUILabel As UltraListViewColumnHeaderUIElement = ControlUIElement.ElementFromPoint(e.Location).Parent
                                ' The main column and sub-item columns use different key prefixes,
                                ' matching the keys that Translate builds.
                                If objUILabel.Column.Key = MainColumn.Key Then
                                    Dim objtrans As New frmTranslator(Me, "MainCol_" & objUILabel.Column.Key, objUILabel.Column.Text)
                                    If objtrans.ShowDialog = Windows.Forms.DialogResult.OK Then
                                        ' The new header text is read back only when the dialog
                                        ' returns OK. Cancel leaves the header unchanged.
                                        objUILabel.Column.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "MainCol_" & objUILabel.Column.Key, objUILabel.Column.Text, Translator.ActiveLanguage, True)
                                        Refresh()
                                    End If
                                    objtrans.Dispose()
                                Else
                                    ' A sub-item column with an empty key would yield the bare key
                                    ' "Col_", so it is refused with a message.
                                    If objUILabel.Column.Key.Length = 0 Then
                                        MsgBox("Column key not set. Column without key can't be translated.")
                                        Exit Sub
                                    End If
                                    Dim objtrans As New frmTranslator(Me, "Col_" & objUILabel.Column.Key, objUILabel.Column.Text)
                                    If objtrans.ShowDialog = Windows.Forms.DialogResult.OK Then
                                        objUILabel.Column.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "Col_" & objUILabel.Column.Key, objUILabel.Column.Text, Translator.ActiveLanguage, True)
                                        Refresh()
                                    End If
                                    objtrans.Dispose()
                                End If

                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' In on-demand mode the control is kept enabled, because a disabled control receives no mouse
    ''' clicks and the Ctrl+click editing could not be reached.
    ''' </summary>
    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the base styling once. The shadowed read-only properties below then keep designer code
    ''' and callers holding an IListView reference from changing it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Control-Setup StandardConnection um Bug zu vermeiden
        MyBase.UseFlatMode = DefaultableBoolean.True
        MyBase.UseOsThemes = DefaultableBoolean.False
        MyBase.UseAppStyling = False
        With MyBase.ScrollBarLook
            .Appearance.BorderColor = Color.FromArgb(200, 200, 200)
            .ButtonAppearance.BorderColor = Color.Transparent
            .ThumbAppearance.BorderColor = Color.FromArgb(200, 200, 200)
        End With
        With MyBase.ViewSettingsDetails
            'Kopfzeile
            .ColumnHeaderBorderStyle = UIElementBorderStyle.None
            .ColumnHeaderAppearance.BackColor = Color.Transparent
            .AllowColumnSorting = True
            .ColumnHeaderAppearance.TextHAlign = HAlign.Left
            .ColumnHeaderAppearance.ForeColor = Color.DimGray
        End With
    End Sub

#Region "Ausblenden nicht gewünschter geerbter Eigenschaften"


    ''' <summary>
    ''' Hidden from the property grid, the debugger and designer serialization. Through an IListView
    ''' reference it can be read but not set.
    ''' </summary>
    <Browsable(False), DebuggerBrowsable(DebuggerBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property UseFlatMode As DefaultableBoolean
        Get
            Return MyBase.UseFlatMode
        End Get
    End Property

    <Browsable(False), DebuggerBrowsable(DebuggerBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property UseOsThemes As DefaultableBoolean
        Get
            Return MyBase.UseOsThemes
        End Get
    End Property

    <Browsable(False), DebuggerBrowsable(DebuggerBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property UseAppStyling As Boolean
        Get
            Return MyBase.UseAppStyling
        End Get
    End Property

    ''' <summary>
    ''' True only while SearchText or ClearSearch is running, so event handlers fired by those
    ''' changes can tell that they come from a search.
    ''' </summary>
    <Browsable(False), DebuggerBrowsable(DebuggerBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SearchInProgress As Boolean
        Get
            Return iSearchInProgress
        End Get
    End Property

    <Browsable(False), DebuggerBrowsable(DebuggerBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property ScrollBarLook As Infragistics.Win.UltraWinListView.UltraListViewScrollBarLook
        Get
            Return MyBase.ScrollBarLook
        End Get
    End Property

#End Region

#Region "EndUpdate"
    ''' <summary>
    ''' While False, every EndUpdate call replaces the selection with the first item. SearchText
    ''' sets it to True when asked to select the first visible item, and nothing shown here sets it
    ''' back to False.
    ''' </summary>
    Dim ISelectFirstVisible As Boolean = False
    Public Overloads Sub EndUpdate()
        MyBase.EndUpdate()
        If ISelectFirstVisible = False Then
            Me.SelectedItems.Clear()
            Me.ActiveItem = Nothing
            ' Items(0) is chosen by position, whether or not a search has hidden it. With an empty
            ' list, no item is selected or active.
            If Me.Items.Count > 0 Then
                Me.SelectedItems.Add(Me.Items(0))
                Me.ActiveItem = Me.Items(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same selection reset as the parameterless overload, after the base call with the
    ''' caller's invalidate flag.
    ''' </summary>
    Public Overloads Overrides Sub EndUpdate(invalidate As Boolean)
        MyBase.EndUpdate(invalidate)
        If ISelectFirstVisible = False Then
            Me.SelectedItems.Clear()
            Me.ActiveItem = Nothing
            If Me.Items.Count > 0 Then
                Me.SelectedItems.Add(Me.Items(0))
                Me.ActiveItem = Me.Items(0)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Shows an item only if every keyword appears somewhere in its text. An empty search text
    ''' shows all items. The Finally block ends the update and clears iSearchInProgress even when an
    ''' exception is raised.
    ''' </summary>
    Sub SearchText(Text As String, SelectFirstVisible As Boolean)
        iSearchInProgress = True
        Me.BeginUpdate()
        Try
            For Each i As UltraListViewItem In Me.Items
                If Text.Length > 0 Then
                    Dim tmpText As String = Text
                    ' The keywords are rebuilt for each item, but they depend only on Text, so
                    ' every item is tested against the same list.
                    Dim Words As List(Of String) = GetKeyWords(tmpText)
                    If ItemContainKeywords(i, Words) Then
                        i.Visible = True
                    Else
                        i.Visible = False
                    End If
                Else
                    i.Visible = True
                End If
            Next

            ' A group stays visible only if at least one of its items is visible. A group with no
            ' items is hidden.
            For Each G As UltraListViewGroup In Me.Groups
                Dim visible As Boolean = False
                For Each i As UltraListViewItem In G.Items
                    If i.Visible = True Then
                        visible = True
                        Exit For
                    End If
                Next
                If visible = True Then
                    G.Visible = True
                Else
                    G.Visible = False
                End If
            Next

            If SelectFirstVisible = True Then
                ' Setting the flag before the Finally block's EndUpdate stops EndUpdate from
                ' overwriting the selection made here with Items(0).
                ISelectFirstVisible = SelectFirstVisible
                For Each i As UltraListViewItem In Me.Items
                    If i.Visible = True Then
                        Me.SelectedItems.Add(i, True)
                        Me.ActiveItem = i
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Throw ex
        Finally
            EndUpdate()
            iSearchInProgress = False
        End Try
    End Sub
    Dim iSearchInProgress As Boolean = False
    ''' <summary>
    ''' Splits on single spaces, removes commas and periods, trims and uppercases each part. For
    ''' example, "Smith, J." gives ["SMITH", "J"]. "a  b" (two spaces) gives ["A", "", "B"], and the
    ''' empty keyword matches every item, because Contains("") is True.
    ''' </summary>
    Private Function GetKeyWords(Text As String) As List(Of String)
        Dim lstKeywords As New List(Of String)
        Dim arrItems As Array = Split(Text, " ")
        For Each item As String In arrItems
            Dim tmpItem As String = item
            tmpItem = Replace(tmpItem, ",", "")
            tmpItem = Replace(tmpItem, ".", "")
            tmpItem = Trim(tmpItem)
            lstKeywords.Add(tmpItem.ToUpper)
        Next
        Return lstKeywords
    End Function
    ''' <summary>
    ''' Joins the item value and all sub-item values into one uppercase string with single spaces,
    ''' cleaned the same way as the keywords. For example, "J. Smith" with sub-item "Berlin" gives
    ''' "J SMITH BERLIN", which contains both "SMITH" and "J". Matching is by substring, so "ANN"
    ''' also matches "JOHANNA".
    ''' </summary>
    Private Function ItemContainKeywords(Item As UltraListViewItem, KeyWords As List(Of String)) As Boolean
        Dim ItemText As String = Trim(Replace(Replace(CStr(Item.Value), ",", ""), ".", "")).ToUpper
        For Each si As UltraListViewSubItem In Item.SubItems
            Dim tmpsiText As String = CStr(si.Value)
            tmpsiText = Replace(tmpsiText, ",", "")
            tmpsiText = Replace(tmpsiText, ".", "")
            tmpsiText = Trim(tmpsiText)
            ItemText &= " " & tmpsiText.ToUpper
        Next

        'Prüfen ob alle Suchwörter im Text vorhanden sind
        For Each strItem As String In KeyWords
            If ItemText.Contains(strItem) = False Then
                Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Makes all items visible, recomputes group visibility, and selects the first visible item
    ''' before EndUpdate applies its own selection rule.
    ''' </summary>
    Sub ClearSearch()
        iSearchInProgress = True
        Me.BeginUpdate()
        Try
            For Each i As UltraListViewItem In Me.Items
                i.Visible = True
            Next
            For Each G As UltraListViewGroup In Me.Groups
                Dim visible As Boolean = False
                For Each i As UltraListViewItem In G.Items
                    If i.Visible = True Then
                        visible = True
                        Exit For
                    End If
                Next
                If visible = True Then
                    G.Visible = True
                Else
                    G.Visible = False
                End If
            Next
            For Each i As UltraListViewItem In Me.Items
                If i.Visible = True Then
                    Me.SelectedItems.Clear()
                    Me.SelectedItems.Add(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        Finally
            EndUpdate()
            iSearchInProgress = False
        End Try
    End Sub
    ''' <summary>
    ''' Moves the selection back one item through the control's action, or selects the first item if
    ''' nothing is selected.
    ''' </summary>
    Public Shadows Sub SelectPrevVisibleItem()
        If Me.SelectedItems.Count > 0 Then
            Me.PerformAction(UltraListViewAction.SelectPreviousItem)
        Else
            Me.PerformAction(UltraListViewAction.SelectFirstItem)
        End If

    End Sub
    ''' <summary>
    ''' Moves the selection forward one item, or selects the first item if nothing is selected.
    ''' </summary>
    Public Shadows Sub SelectNextVisibleItem()
        If Me.SelectedItems.Count > 0 Then
            Me.PerformAction(UltraListViewAction.SelectNextItem)
        Else
            Me.PerformAction(UltraListViewAction.SelectFirstItem)
        End If

    End Sub

End Class
