' Builds a popup context menu of undo, cut, copy, paste, delete and select-all buttons for one
' text, combo or date editor, which is kept as Owner. Each constructor stores the owner, creates
' the button tools and then sets their captions through Translate. Just before the Options popup
' drops down, each button is enabled or disabled from the owner's selection, text, undo state and
' the clipboard. A click then runs the matching editor method, with the text-changing actions
' gated by the owner's access right. Disposing the menu drops the owner reference.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation.Translator

''' <summary>
''' Kontextové menu pro TextEditor
''' </summary>
Public Class IEditorContextMenu : Inherits IToolbar

#Region "Constructors, Declarations"

       ''' <summary>
       ''' Typed as Object so one field can hold any of the three editor kinds. Every handler picks
       ''' its branch by testing this field's runtime type, and the Disposed handler clears it.
       ''' </summary>
       Private WithEvents Owner As Object = Nothing

       ''' <summary>
       ''' Vytvoření kontextového menu pro textový editor.
       ''' </summary>
       ''' <param name="Owner"></param>
       Public Sub New(Owner As UltraTextEditor)
		Me.Owner = Owner
           ' CreateToolbar must run before Translate, because Translate looks up Me.Tools by key
           ' and the tools have to exist by then.
           CreateToolbar()
           Translate()
       End Sub

       Public Sub New(Owner As UltraComboEditor)
           Me.Owner = Owner
           CreateToolbar()
           Translate()
       End Sub
       ''' <summary>
       ''' Vytvoření kontextového menu pro datum
       ''' </summary>
       ''' <param name="Owner"></param>
       Public Sub New(Owner As IDateEditor)
		Me.Owner = Owner
		CreateToolbar()
		Translate()
	End Sub

	''' <summary>
	''' Vytvoří ToolBar a naplní ho položkami.
	''' </summary>
	Private Sub CreateToolbar()

		AutoTranslate = False

		' UNDO
		Dim oUndo As New ButtonTool("Undo")
		With oUndo
			' TranslateObject gets the key prefix joined with the tool key, here "Undo", the
			' property name Caption and a default Czech caption. The same scheme is used for all
			' six buttons and is repeated in Translate.
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vrátit zpět")
			.SharedProps.Shortcut = Shortcut.CtrlZ
			.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.undo
		End With

		' CUT
		Dim oCut As New ButtonTool("Cut")
		With oCut
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vyjmout")
			.SharedProps.Shortcut = Shortcut.CtrlX
			.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.clip_cut
		End With

		' COPY
		Dim oCopy As New ButtonTool("Copy")
		With oCopy
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Kopírovat")
			.SharedProps.Shortcut = Shortcut.CtrlC
			.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.clip_copy
		End With

		' PASTE
		Dim oPaste As New ButtonTool("Paste")
		With oPaste
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vložit")
			.SharedProps.Shortcut = Shortcut.CtrlV
			.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.clip_paste
		End With

		' DELETE
		Dim oDelete As New ButtonTool("Delete")
		' Delete and SelectAll get no shortcut or image, unlike the first four buttons.
		With oDelete
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Odstranit")
		End With

		' SELECT_ALL
		Dim oSelectAll As New ButtonTool("SelectAll")
		With oSelectAll
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vybrat vše")
		End With

		' The buttons are registered as root tools first. The popup below adds instances only by
		' key, so each key must already be present here.
		Me.Tools.Add(oUndo)
		Me.Tools.Add(oCut)
		Me.Tools.Add(oCopy)
		Me.Tools.Add(oPaste)
		Me.Tools.Add(oDelete)
		Me.Tools.Add(oSelectAll)

		' ===================================

		' OPTIONS - POPUP MENU TOOL
		Dim oOptions As New PopupMenuTool("Options")
		' Options is the popup that is actually shown. Its items share SharedProps with the root
		' tools, so captions and Enabled values later set through Me.Tools also apply to these
		' items.
		Me.Tools.Add(oOptions)

		With oOptions

			.Tools.AddTool("Undo")

			' IsFirstInGroup starts a new group before Cut and before SelectAll. This gives the
			' groups Undo | Cut, Copy, Paste, Delete | SelectAll.
			.Tools.AddTool("Cut") : .Tools("Cut").InstanceProps.IsFirstInGroup = True
			.Tools.AddTool("Copy")
			.Tools.AddTool("Paste")
			.Tools.AddTool("Delete")

			.Tools.AddTool("SelectAll") : .Tools("SelectAll").InstanceProps.IsFirstInGroup = True
		End With

	End Sub

	''' <summary>
	''' Přeloží Tooly
	''' </summary>
	Public Sub Translate()

		' Public so captions can be set again after creation. It rewrites only the six button
		' captions, using the same keys and defaults as CreateToolbar.
		With Me.Tools("Undo")
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vrátit zpět")
		End With

		With Me.Tools("Cut")
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vyjmout")
		End With

		With Me.Tools("Copy")
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Kopírovat")
		End With

		With Me.Tools("Paste")
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vložit")
		End With

		With Me.Tools("Delete")
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Odstranit")
		End With

		With Me.Tools("SelectAll")
			.SharedProps.Caption = TranslateObject("ITextEditor.ContextMenu.Button." & .Key.ToString(), "Caption", "Vybrat vše")
		End With

	End Sub

#End Region

#Region "Events"

       ''' <summary>
       ''' Runs just before a tool drops down, so each Enabled value reflects the owner's state at
       ''' that moment. For example, with text "abc" and nothing selected, Cut and Copy are
       ''' disabled, while Delete and SelectAll stay enabled.
       ''' </summary>
       Private Sub IEditorContextMenu_BeforeToolDropdown(sender As Object, e As BeforeToolDropdownEventArgs) Handles Me.BeforeToolDropdown
           ' IsSubclassOf is True only for types derived from the named class, not for the class
           ' itself. The combo test comes first. An owner that matches no branch keeps the Enabled
           ' values it already had.
           If Owner.GetType.IsSubclassOf(GetType(UltraComboEditor)) Then
               Dim _textEditor As UltraComboEditor = DirectCast(Owner, UltraComboEditor)
               Tools("Undo").SharedProps.Enabled = _textEditor.CanUndo
               Tools("Cut").SharedProps.Enabled = _textEditor.SelectedText.Length > 0
               Tools("Copy").SharedProps.Enabled = _textEditor.SelectedText.Length > 0
               Tools("Paste").SharedProps.Enabled = Clipboard.ContainsText
               Tools("Delete").SharedProps.Enabled = _textEditor.Text.Length > 0
               Tools("SelectAll").SharedProps.Enabled = _textEditor.Text.Length > 0
           ElseIf Owner.GetType.IsSubclassOf(GetType(UltraTextEditor)) Then
               Dim _textEditor As UltraTextEditor = DirectCast(Owner, UltraTextEditor)
               Tools("Undo").SharedProps.Enabled = _textEditor.CanUndo
               Tools("Cut").SharedProps.Enabled = _textEditor.SelectedText.Length > 0
               Tools("Copy").SharedProps.Enabled = _textEditor.SelectedText.Length > 0
               Tools("Paste").SharedProps.Enabled = Clipboard.ContainsText
               Tools("Delete").SharedProps.Enabled = _textEditor.Text.Length > 0
               Tools("SelectAll").SharedProps.Enabled = _textEditor.Text.Length > 0
           ElseIf Owner.GetType.IsSubclassOf(GetType(IDateEditor)) Then
               Dim _dateEditor As IDateEditor = DirectCast(Owner, IDateEditor)
               ' No undo is offered for the date editor, so Undo is always disabled in this
               ' branch.
               Tools("Undo").SharedProps.Enabled = False
               Tools("Cut").SharedProps.Enabled = _dateEditor.SelectedText.Length > 0
               Tools("Copy").SharedProps.Enabled = _dateEditor.SelectedText.Length > 0
               Tools("Paste").SharedProps.Enabled = Clipboard.ContainsText
               Tools("Delete").SharedProps.Enabled = _dateEditor.Text.Length > 0
               Tools("SelectAll").SharedProps.Enabled = _dateEditor.Text.Length > 0
           End If
       End Sub

       Private Sub IEditorContextMenu_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

		' Clearing the field means the menu no longer holds the editor after disposal.
		Owner = Nothing

	End Sub

	Private Sub IEditorContextMenu_ToolClick(sender As Object, e As ToolClickEventArgs) Handles Me.ToolClick

		' -1 means no access right applies. Owners that are neither ITextEditor nor IDateEditor
		' keep -1, so their gated actions run without a check.
		Dim _ac As Integer = -1
		If TypeOf Owner Is ITextEditor Then
			_ac = DirectCast(Owner, ITextEditor).AccessRightID
		ElseIf TypeOf Owner Is IDateEditor Then
			_ac = DirectCast(Owner, IDateEditor).AccessRightID
		End If

           If Owner.GetType.IsSubclassOf(GetType(UltraComboEditor)) Then
               Dim _textEditor As UltraComboEditor = DirectCast(Owner, UltraComboEditor)
               Select Case e.Tool.Key

                   Case "Undo"
                       ' A gated action runs in two cases: when the right is positive and
                       ' Ixleza.ERP.Users.Access.Controler.OveritOpravneni returns True for it, or
                       ' when _ac is -1. Any other value, such as 0 or -2, or a False result,
                       ' makes the click do nothing. For example, AccessRightID 0 blocks Undo,
                       ' Cut, Paste and Delete.
                       If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
                           _textEditor.Undo()
                       ElseIf _ac = -1 Then
                           _textEditor.Undo()
                       End If

                   Case "Cut"
                       If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
                           _textEditor.Cut()
                       ElseIf _ac = -1 Then
                           _textEditor.Cut()
                       End If

                   Case "Copy"
                       ' Copy and SelectAll do not change the text, so they are never gated.
                       _textEditor.Copy()

                   Case "Paste"
                       If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
                           _textEditor.Paste()
                       ElseIf _ac = -1 Then
                           _textEditor.Paste()
                       End If

                   Case "Delete"
                       If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
                           ' The Delete button is mapped to the editor's Clear method.
                           _textEditor.Clear()
                       ElseIf _ac = -1 Then
                           _textEditor.Clear()
                       End If

                   Case "SelectAll"
                       _textEditor.SelectAll()

               End Select
           ElseIf Owner.GetType.IsSubclassOf(GetType(UltraTextEditor)) Then
               ' Applies the same gating as the combo branch, with the same -1 and positive-right
               ' rules, to the text editor's methods.
               Dim _textEditor As UltraTextEditor = DirectCast(Owner, UltraTextEditor)
               Select Case e.Tool.Key

				Case "Undo"
					If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
						_textEditor.Undo()
					ElseIf _ac = -1 Then
						_textEditor.Undo()
					End If

				Case "Cut"
					If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
						_textEditor.Cut()
					ElseIf _ac = -1 Then
						_textEditor.Cut()
					End If

				Case "Copy"
					_textEditor.Copy()

				Case "Paste"
					If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
						_textEditor.Paste()
					ElseIf _ac = -1 Then
						_textEditor.Paste()
					End If

				Case "Delete"
					If _ac > 0 AndAlso Ixleza.ERP.Users.Access.Controler.OveritOpravneni(_ac) Then
						_textEditor.Clear()
					ElseIf _ac = -1 Then
						_textEditor.Clear()
					End If

				Case "SelectAll"
					_textEditor.SelectAll()

			End Select
           ElseIf Owner.GetType.IsSubclassOf(GetType(IDateEditor)) Then

		End If

	End Sub

#End Region

End Class
