' Provides a base user control for dockable MDI panels that combines caption translation,
' licence-based visibility, a caption and group name, a guarded init/close lifecycle and a fixed
' background. Setting TextCaption raises TextCaptionChanged, whose handler keeps the first
' non-empty caption as OriginValue. Translate then uses OriginValue as the source text when it
' loads a translation. In on-demand mode Translate also adds a small button that opens a
' translator dialog and reloads the caption. ValidateLicenceLevel and the shadowed Visible setter
' apply the same licence rules, so a failed check also blocks later attempts to show the control.
Imports System.ComponentModel
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Licencing

Public Class IMDIDockableControl
	Inherits IUserControl
	Implements ITranslatable, ILicenceDependent
	
#Region " Re-Translate control "	
	Property AutoTranslate As Boolean = True
	''' <summary>
	''' Set on the first Translate call, so repeated calls add at most one on-demand button.
	''' </summary>
	Private Property Translated As Boolean = False
	''' <summary>
	''' Keeps the untranslated source caption, so re-translating starts from the original text and
	''' not from an earlier translation.
	''' </summary>
	Private Property OriginValue As String = ""
	Private WithEvents BtnTranslate As Button
	
	
	Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
		If Me.BtnTranslate IsNot Nothing Then me.BtnTranslate.Dispose
	End Sub
	
	Public Sub Translate() Implements ITranslatable.Translate
		
		' The button is added only on the first call and only in on-demand mode. It is placed in
		' the top-left corner at 18x18.
		If Not Translated and Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
			
			BtnTranslate = new Button()
			With BtnTranslate
				.Image = My.Resources.translate_button
				.ImageAlign = ContentAlignment.MiddleCenter
				.Location = new Point(0, 0)
				.Text = ""
				.Size = New Size(18, 18)
				.BringToFront
				.FlatStyle = FlatStyle.Popup
			End With
			me.Controls.Add(BtnTranslate)
			
		End If
		
		Translated = True
		
		If Not me.DesignMode Then
			
			' Pripadne manualni prekladani
			If AutoTranslate  Then
				' In the basic language, restoring OriginValue undoes any translation applied
				' earlier.
				If Translator.BasicLanguage = Translator.ActiveLanguage  Then
					TextCaption = OriginValue
				Else
					Select Case Translator.EnableTranslationMode
						Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
							' Loading dialogu
							TextCaption = Translator.LoadObject(Me.IxlezaLocation, "TextCaption", If(OriginValue.Length > 0, OriginValue, TextCaption))
						Case Translator.TranslatorMode._WriteUntranslated
							' Ukladani vychoziho nastaveni do slovniku
							Translator.SaveObject(Me.IxlezaLocation, "TextCaption", TextCaption)
					End Select
				End If
			End If
		End If
		
	End Sub
	
	Private Sub Me_TextChanged() Handles Me.TextCaptionChanged
		If Not me.DesignMode Then
			' Pripadne manualni prekladani
			If AutoTranslate  Then
				' Only the first non-empty caption is recorded. Captions set later, including
				' translated ones from Translate, leave it unchanged.
				If OriginValue.Length = 0 And me.TextCaption.Length > 0 Then OriginValue = TextCaption
			End If
		End If
	End Sub
	
	Private Sub BtnTranslate_Click ( sender As Object,  e As EventArgs) Handles BtnTranslate.Click
		If Ixleza.ERP.Culture.Translation.Translator.EnableTranslationMode = Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then
			If AutoTranslate Then
				Dim fDlg As new frmTranslator(Me, "TextCaption", OriginValue)
				' Only on OK is the caption reloaded for the active language from the original
				' text.
				If fDlg.ShowDialog() = DialogResult.OK Then
					TextCaption = Ixleza.ERP.Culture.Translation.Translator.LoadObjectOnDemand(me.IxlezaLocation, "TextCaption", OriginValue, Ixleza.ERP.Culture.Translation.Translator.ActiveLanguage, True)
				End If
				fDlg.Dispose
			End If
		End If
	End Sub

	Private Sub Me_Layout(sender As Object, e As LayoutEventArgs ) Handles Me.Layout
		If Ixleza.ERP.Culture.Translation.Translator.EnableTranslationMode = Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then
			' In on-demand mode the control is kept enabled so the button can be clicked. The
			' button is also brought to the front on every layout pass so added child controls do
			' not cover it.
			me.Enabled = True
			If me.BtnTranslate IsNot Nothing Then me.BtnTranslate.BringToFront()
		End If
	End Sub
	
#End Region
	
#Region " Licence Dependency "
	Property LicenceLevel As LicenceLevels = -1
	Property LicencesAllowed As List(Of LicenceLevels) = New List(Of LicenceLevels)
	
	''' <summary>
	''' A non-empty LicencesAllowed takes priority over LicenceLevel. When the list is empty, a
	''' LicenceLevel above the session's level hides the control. This method only hides the
	''' control, never shows it, and does nothing before the control is created.
	''' </summary>
	Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
		If Not Me.Created Then Return
		' Omezeni podle moznych licenci
		If LicencesAllowed.Count > 0 Then
			If not LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) AndAlso not LicencesAllowed.Contains(LicenceLevels.None) Then
				Visible = False
			End If
		Else
			If Not LicenceLevel = LicenceLevels.None Then
				If LicenceLevel > Session.Info.Licence.LicenceLevel Then
					Visible = False
				End If
			End If
		End If
		
	End Sub
	
	' Zvlastni viditelnost prekryto nejakou licenci
	Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
		Get
			Return MyBase.Visible
		End Get
		Set(value As Boolean)
			' In the designer the licence rules are bypassed so the control stays editable.
			If me.DesignMode then
				MyBase.Visible = value
				Return
			End If
			' Uses the same rules as ValidateLicenceLevel. Setting True can still leave the
			' control hidden, while setting False always hides it.
			If LicencesAllowed.Count > 0 Then
				If LicencesAllowed.Contains(Session.Info.Licence.LicenceLevel) OrElse LicencesAllowed.Contains(LicenceLevels.None) Then
					MyBase.Visible = Value
				Else
					MyBase.Visible = False
				End If
			Else
				If LicenceLevel = LicenceLevels.None OrElse LicenceLevel <= Session.Info.Licence.LicenceLevel Then
					MyBase.Visible = Value
				Else
					MyBase.visible=False
				End If
			End If
		End Set
	End Property
	
#End Region
	
	#Region "Operace s titulkem - text rozbalky a popisek skupiny"
	Event TextCaptionChanged(Ctl As IMDIDockableControl)

	<Browsable(True), EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
	Property TextCaption As String
		Get
			Return iTextCaption
		End Get
		Set(value As String)
			iTextCaption = value
			RaiseEvent TextCaptionChanged(Me)
		End Set
	End Property
	<Browsable(True), EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
    Property GroupName As String
		Get
			' Returns the translated text; GroupNameUntranslated returns the raw value.
			Return Translator.TranslateObject(iGroupName)
		End Get
		Set(value As String)
			iGroupName = value
			' A group change raises the same event as a caption change, so Me_TextChanged also
			' runs.
			RaiseEvent TextCaptionChanged(Me)
		End Set
	End Property
	<Browsable(True), EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
    ReadOnly Property GroupNameUntranslated As String
		Get
			Return iGroupName
		End Get
	End Property	
	Property TextDescription As String = ""
	Private iTextCaption As String = ""
		Private iGroupName As String = "(ostatní)"
	
	Property InitialClosed As Boolean = True
	#End Region
	
	#Region "Operace pri zmene stavu formulare Modul a login"
	Event StatusChange(ByVal Text As String ,ByVal Arg As Object)
	#End Region
	
	
	#Region "Bezpecne spusteni kontroly"
	Property IsInitialized As Boolean = False
	Event OnInitControl()
	Event OnCloseControl()
	''' <summary>
	''' The flag makes both methods repeat-safe. OnInitControl fires once until CloseControl runs,
	''' and OnCloseControl fires only after initialisation.
	''' </summary>
	Sub InitControl()
		If Not IsInitialized Then
			RaiseEvent OnInitControl()
			IsInitialized = True
		End If
	End Sub
	Sub CloseControl()
		If IsInitialized Then
			RaiseEvent OnCloseControl()
			IsInitialized = False
		End If
	End Sub
	#End Region

	#Region "Override-design behaviour"
	<Browsable(False), EditorBrowsable(EditorBrowsableState.Always)> _
	Overrides Property BackColor As Color
		Get
			' The colour is fixed whatever value is assigned, and the property is hidden from the
			' property grid.
			Return Color.FromArgb(40, 55, 65)
		End Get
		Set(value As Color)
			MyBase.BackColor = Color.FromArgb(40, 55, 65)
		End Set
	End Property
	<Browsable(False), EditorBrowsable(EditorBrowsableState.Always)> _
	Overrides Property BackgroundImage As Image
		Get
			Return Nothing
		End Get
		Set(value As Image)
			MyBase.BackgroundImage = Nothing
		End Set
	End Property
	#End Region
	
End Class
