' A tree control that replaces node texts and column header captions with translations, or saves
' the original texts for translation, depending on the translator's global mode. Translation runs
' on each Layout event. The first text seen for each node or column key is cached, so later passes
' always start from that original rather than from text that was already translated. In on-demand
' mode, a Ctrl+left click on a column header opens a translator dialog and reloads that caption.
' Recursive walks collect checked nodes and dispose all nodes; disposal also runs when the control
' is disposed.
Imports Ixleza.ERP.Culture.Translation
Imports Infragistics.Win.UltraWinTree

Public Class ITreeView
    Inherits UltraTree
    Implements ITranslatable

    Public Sub New()

    End Sub

    Property AutoTranslateItems As Boolean = False
    Property AutoTranslateColumns As Boolean = True

    ''' <summary>
    ''' Keys are "Col_" plus a column key or "treenode_" plus a node key, and values are the first
    ''' text seen for that key. Existing entries are never overwritten, so nodes sharing a key share
    ''' one original.
    ''' </summary>
    Private OriginValues As New SortedList(Of String, String)

#Region "Translate"

    Private Sub Me_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed

        ' Cached originals are dropped before the nodes are torn down.
        OriginValues.Clear()

        ClearNodes()

    End Sub
    ''' <summary>
    ''' Translates node texts and column headers
    ''' </summary>
    Private Sub Translate() Implements ITranslatable.Translate

        ' Any exception is swallowed, so a failing lookup can leave texts partly translated
        ' without notice.
        Try

            If Not Me.DesignMode Then

                If AutoTranslateItems Then

                    ' Only root nodes are enumerated here; TranslateNode descends into their
                    ' children.
                    For Each n As UltraTreeNode In Me.Nodes

                        TranslateNode(n)

                    Next

                End If

                'Load column headers
                If Not DesignMode And AutoTranslateColumns Then

                    Dim OName As String = ""

                    Select Case Translator.EnableTranslationMode

                        ' In these modes each header gets the text returned by LoadObject, which
                        ' is passed the cached original under the "Col_" name.
                        Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                            For Each p As UltraTreeNodeColumn In Me.ColumnSettings.RootColumnSet.Columns
                                OName = "Col_" & p.Key
                                If Not OriginValues.ContainsKey(OName) Then OriginValues.Add(OName, p.Text)
                                p.Text = Translator.LoadObject(Me.IxlezaLocation, OName, OriginValues(OName))
                            Next

                        Case Translator.TranslatorMode._WriteUntranslated ' im Documentation Mode Spaltentitel immer setzen

                            ' Headers keep their current text here; only the cached originals are
                            ' saved under their names.
                            For Each p As UltraTreeNodeColumn In Me.ColumnSettings.RootColumnSet.Columns
                                OName = "Col_" & p.Key
                                If Not OriginValues.ContainsKey(OName) Then OriginValues.Add(OName, p.Text)
                                Translator.SaveObject(Me.IxlezaLocation, OName, OriginValues(OName))
                            Next
                    End Select

                End If

            End If

        Catch ex As Exception
        End Try


    End Sub
    Private Sub IListView_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' Header captions are edited with Ctrl+left click, and only in on-demand mode with column
        ' translation turned on.
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then

            If AutoTranslateColumns Then

                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    ' A hit test finds the element under the pointer, whose parent must be a
                    ' column header element.
                    If Not Me.ControlUIElement.ElementFromPoint(e.Location) Is Nothing Then
                        If Not Me.ControlUIElement.ElementFromPoint(e.Location).Parent Is Nothing Then
                            If TypeOf Me.ControlUIElement.ElementFromPoint(e.Location).Parent Is UltraTreeNodeColumnHeaderUIElement Then
                                Dim OrgText As UltraTreeNodeColumnHeaderUIElement = Me.ControlUIElement.ElementFromPoint(e.Location).Parent

                                ' An empty key would give every keyless column the same name,
                                ' "Col_".
                                If OrgText.Column.Key.Length = 0 Then
                                    MsgBox("Column key not set. Column without key can't be translated.")
                                    Exit Sub
                                End If

                                Dim T As New frmTranslator(Me, "Col_" & OrgText.Column.Key, OrgText.Column.Text)
                                If T.ShowDialog = DialogResult.OK Then
                                    ' After OK, the caption is reloaded for the active language
                                    ' and the control is redrawn.
                                    OrgText.Column.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation, "Col_" & OrgText.Column.Key, OrgText.Column.Text, Translator.ActiveLanguage, True)
                                    Me.Refresh()
                                End If
                                ' The dialog is disposed whether or not OK was chosen.
                                T.Dispose()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The text is swapped depth-first. For example, a node "A" with child "B" is looked up as
    ''' "treenode_A", then "treenode_B". Modes not listed leave the node and its subtree untouched.
    ''' </summary>
    Private Sub TranslateNode(n As UltraTreeNode)

        Select Case Translator.EnableTranslationMode

            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand

                Dim OName As String = "treenode_" & n.Key
                If Not OriginValues.ContainsKey(OName) Then OriginValues.Add(OName, n.Text)

                n.Text = Translator.LoadObject(Me.IxlezaLocation, OName, OriginValues(OName))

                'Rekursiv die Subnode aufrufen, bis Node Count 0
                For Each snode As UltraTreeNode In n.Nodes

                    TranslateNode(snode)

                Next

            Case Translator.TranslatorMode._WriteUntranslated

                Dim OName As String = "treenode_" & n.Key
                If Not OriginValues.ContainsKey(OName) Then OriginValues.Add(OName, n.Text)

                Translator.SaveObject(Me.IxlezaLocation, OName, OriginValues(OName))

                For Each snode As UltraTreeNode In n.Nodes

                    TranslateNode(snode)

                Next

        End Select

    End Sub
    ''' <summary>
    ''' Layout can fire many times, but the cached originals keep repeated passes from translating
    ''' text that is already translated.
    ''' </summary>
    Private Sub ITreeView_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Me.Translate()
    End Sub

    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout

        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then

            ' In on-demand mode the control is kept enabled so header clicks still reach it.
            Me.Enabled = True

        End If

    End Sub
#End Region


    ''' <summary>
    ''' Returns a list of checked nodes from the treeview
    ''' </summary>
    Public ReadOnly Property ChceckedNodes As List(Of UltraTreeNode)
        Get

            Dim Selections As New List(Of UltraTreeNode)()

            For Each n As UltraTreeNode In Me.Nodes
                ' Top-level nodes must also have a checkable or inherited (Default) node style.
                ' Subnodes are checked only by their state.
                If n.CheckedState = CheckState.Checked And (n.Override.NodeStyle = NodeStyle.Default Or n.Override.NodeStyle = NodeStyle.Standard Or n.Override.NodeStyle = NodeStyle.CheckBox Or n.Override.NodeStyle = NodeStyle.CheckBoxTriState) Then
                    Selections.Add(n)
                End If

                ' Children are searched even when the parent itself was not added.
                If n.Nodes.Count > 0 Then
                    GetSubNodes(Selections, n)
                End If
            Next
            ' Nodes come out in preorder: each node before its descendants.
            Return Selections

        End Get
    End Property


    ''' <summary>
    ''' Searches sub nodes for checked nodes
    ''' </summary>
    Private Sub GetSubNodes(Selections As List(Of UltraTreeNode), parent As UltraTreeNode)
        For Each n As UltraTreeNode In parent.Nodes
            If n.CheckedState = CheckState.Checked Then
                Selections.Add(n)
            End If

            If n.Nodes.Count > 0 Then
                GetSubNodes(Selections, n)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears and disposes of all child Nodes
    ''' </summary>
    Public Sub ClearNodes()

        ' Selection, active node and data source are reset before any node is disposed.
        Me.SelectedNodes.Clear()
        ChceckedNodes.Clear()
        Me.ResetComponentSettings()
        Me.ResetActiveNode()
        Me.ResetDataSource()
        Me.TopNode = Nothing

        ' The complete list is built first, so disposing does not alter a collection that is being
        ' enumerated.
        Dim AllNodes As List(Of UltraTreeNode) = Me.AllNodes

        For Each m As UltraTreeNode In AllNodes
            m.Dispose()
        Next
        AllNodes.Clear()

        ' Removes the disposed root nodes from the tree.
        Me.Nodes.Clear()

        ' Forces a generation-1 collection after the nodes are released.
        GC.Collect(1, GCCollectionMode.Forced)

    End Sub
    ''' <summary>
    ''' Returns all nodes of the tree
    ''' </summary>
    Private Function AllNodes() As List(Of UltraTreeNode)

        ' Preorder walk: each node is added before its subtree, through SubNodes.
        Dim Selections As New List(Of UltraTreeNode)()

        For Each n As UltraTreeNode In Me.Nodes
            Selections.Add(n)
            If n.HasNodes Then SubNodes(Selections, n)
        Next
        Return Selections

    End Function
    ''' <summary>
    ''' Adds all sub nodes of a node
    ''' </summary>
    ''' <remarks>Used by AllNodes()</remarks>
    Private Sub SubNodes(ByRef Selections As List(Of UltraTreeNode), parent As UltraTreeNode)
        ' Appends to the caller's list in place, recursing only into nodes that have children.
        For Each n As UltraTreeNode In parent.Nodes
            Selections.Add(n)
            If n.HasNodes Then SubNodes(Selections, n)
        Next
    End Sub

End Class
