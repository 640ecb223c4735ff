' Extends the Infragistics toolbars manager with three features that share its tool collection: a
' fixed visual style, caption translation and per-tool licence visibility. SetBaseDesignOptions
' applies the style for the chosen ToolbarPurpose and installs a private draw filter that repaints
' separators, borders and check marks using colors the style step stores in the appearances. When
' initialization ends, design mode rebuilds the ToolsLicenceLevel string from the current tools so
' the designer serializes it, and run time parses that string to hide tools above the current
' licence level. Translate saves each tool's original caption on its first run and loads
' translations under keys built from TranslationID and the tool key; Ctrl+click in on-demand mode
' opens an editor for a single caption.
Imports System.ComponentModel
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Session
Public Class IToolbar
    Inherits Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Implements ITranslatable

#Region "Enums"
    ''' <summary>
    ''' Chooses the style and menu color set in SetBaseDesignOptions; _general and _formheader share
    ''' the same menu colors, while _mdiform uses the separate MDI color set.
    ''' </summary>
    Public Enum ToolbarPurposes
        _general = 0
        _formheader = 1
        _mdiform = 5
    End Enum
#End Region
#Region "New"
    ''' <summary>
    ''' Only stores the ID. In VB the field initializers run right after MyBase.New(), so the
    ''' default "IXLEZA_TOOLBAR" is assigned first and then replaced by this argument. Unlike the
    ''' other two constructors, this one does not call SetBaseDesignOptions.
    ''' </summary>
    Public Sub New(TranslationID As String)
        MyBase.New()
        Me.iTranslationID = TranslationID
    End Sub
    ''' <summary>
    ''' Applies the house style as soon as the toolbar is created, so a toolbar built in code looks
    ''' the same as one placed in the designer.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetBaseDesignOptions()
    End Sub
    ''' <summary>
    ''' Designer constructor: registers the component with the form's container so it is disposed
    ''' with it, then applies the same style as the parameterless constructor.
    ''' </summary>
    Public Sub New(container As System.ComponentModel.IContainer)
        MyBase.New(container)
        SetBaseDesignOptions()
    End Sub
#End Region
#Region "Fields"
    ''' <summary>
    ''' The control the toolbar docks in. Translate and the Ctrl+click handlers pass its
    ''' IxlezaLocation to the Translator; it is set lazily and never from the constructors.
    ''' </summary>
    Private WithEvents di As Control = Nothing   'Design Instance
    ''' <summary>
    ''' Tool key -&gt; caption as it was before any translation. Translate fills it once and always
    ''' uses these stored captions as fallbacks, so running Translate again never translates a
    ''' caption that is already translated.
    ''' </summary>
    Dim TransTools As SortedList(Of String, String) = New SortedList(Of String, String)
    ''' <summary>
    ''' Tool keys left out of translation, for tools whose captions the form sets at run time.
    ''' Lookups are exact, case-sensitive string matches on Tool.Key.
    ''' </summary>
    Dim DynamicKeys As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Prefix for every translation key, giving "&lt;TranslationID&gt;_Tool_&lt;key&gt;" for
    ''' captions and "&lt;TranslationID&gt;_MD_Tool_&lt;key&gt;" for menu descriptions.
    ''' </summary>
    Private iTranslationID As String = "IXLEZA_TOOLBAR"
    ''' <summary>
    ''' Backing store for ToolsLicenceLevel: entries separated by '│' (a box-drawing bar, not the
    ''' ASCII '|'), each holding fields separated by ';'.
    ''' </summary>
    Private LicenceLevelSettings As String
    Private iToolbarPurpose As ToolbarPurposes = ToolbarPurposes._general
#End Region
#Region "De Construction"
    ''' <summary>
    ''' Releases the docking-container reference and empties the caches when the component is
    ''' disposed; a later Translate call would find TransTools empty and refill it from the tools'
    ''' current captions.
    ''' </summary>
    Private Sub IToolbar_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Me.di = Nothing
        TransTools.Clear()
        DynamicKeys.Clear()
        LicenceLevelSettings = ""
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Changing the ID after Translate has run only affects keys built later; captions already
    ''' loaded keep their old translations.
    ''' </summary>
    Public Property TranslationID As String
        Set(value As String)
            iTranslationID = value
        End Set
        Get
            Return iTranslationID
        End Get
    End Property
    ''' <summary>
    ''' When False, Translate does nothing and PropertyChanged never captures the docking container.
    ''' </summary>
    Public Property AutoTranslate As Boolean = True
#End Region

#Region "Functions"
    ''' <summary>
    ''' Register keys before calling Translate. Adding the same key twice has no effect, and the key
    ''' must match Tool.Key exactly.
    ''' </summary>
    Public Sub DynamicKeysAdd(ByVal Key As String)
        If Not DynamicKeys.Contains(Key) Then
            DynamicKeys.Add(Key)
        End If
    End Sub
    ''' <summary>
    ''' Does nothing in design mode or with AutoTranslate off. Every exception is swallowed, so a
    ''' missing docking container or a failing Translator leaves the captions as they were.
    ''' </summary>
    Public Sub Translate() Implements ITranslatable.Translate
        Try
            If Not Me.DesignMode And Me.AutoTranslate Then
                'Get Caption from Tools and Save it in SortedList
                If TransTools.Count = 0 And Me.Tools.Count > 0 Then
                    For Each Tool As Infragistics.Win.UltraWinToolbars.ToolBase In Me.Tools
                        ' ContainsKey guards against duplicate keys; SortedList.Add would throw on
                        ' a duplicate, and the outer Catch would then end the whole translation
                        ' pass.
                        If Not TransTools.ContainsKey(Tool.Key.ToString) Then TransTools.Add(Tool.Key.ToString(), Tool.SharedProps.Caption)
                    Next
                End If
                If TransTools.Count > 0 Then
                    Try
                        Select Case Translator.EnableTranslationMode
                            ' All four display modes share one path: load the translation, falling
                            ' back to the stored original caption. Modes not listed here, and not
                            ' handled below, leave the captions unchanged.
                            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
                                For Each Tool As Infragistics.Win.UltraWinToolbars.ToolBase In Me.Tools
                                    If TransTools.ContainsKey(Tool.Key.ToString) And Not DynamicKeys.Contains(Tool.Key.ToString) Then
                                        ' The translation key is TranslationID & "_Tool_" &
                                        ' tool key, for example "IXLEZA_TOOLBAR_Tool_tbSave".
                                        ' The stored original caption is the fallback.
                                        ' DescriptionOnMenu uses the "_MD_Tool_" prefix and
                                        ' falls back to its current value.
                                        Tool.SharedProps.Caption = Translator.LoadObject(di.IxlezaLocation, Me.iTranslationID & "_Tool_" & Tool.Key, TransTools.Item(Tool.Key.ToString()))
                                        ' The fallback is the current DescriptionOnMenu, not a
                                        ' cached original, so a description already translated on
                                        ' an earlier pass is the one reused as the fallback.
                                        Tool.SharedProps.DescriptionOnMenu = Translator.LoadObject(di.IxlezaLocation, Me.iTranslationID & "_MD_Tool_" & Tool.Key, Tool.SharedProps.DescriptionOnMenu)
                                    End If
                                Next
                            ' Records the original captions and current menu descriptions under
                            ' the same keys the loading branch uses, so they can be translated
                            ' later. Captions on screen are not changed.
                            Case Translator.TranslatorMode._WriteUntranslated
                                For Each Tool As Infragistics.Win.UltraWinToolbars.ToolBase In Me.Tools
                                    If TransTools.ContainsKey(Tool.Key.ToString) And Not DynamicKeys.Contains(Tool.Key.ToString) Then
                                        Translator.SaveObject(di.IxlezaLocation, Me.iTranslationID & "_Tool_" & Tool.Key, TransTools.Item(Tool.Key.ToString()))
                                        Translator.SaveObject(di.IxlezaLocation, Me.iTranslationID & "_MD_Tool_" & Tool.Key, Tool.SharedProps.DescriptionOnMenu)
                                    End If
                                Next
                        End Select
                    Catch
                    Finally
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs once the designer or InitializeComponent finishes loading the tools. The base call
    ''' comes first so Me.Tools is complete before it is scanned; errors are reported in a message
    ''' box instead of stopping the form from loading.
    ''' </summary>
    Protected Overrides Sub OnEndInit()
        Try
            MyBase.OnEndInit()
            If DesignMode Then
                ' At design time the licence string is regenerated from the tools so new tools
                ' show up in the property editor and the result is serialized.
                CheckFoundTools()
            Else
                ' At run time the serialized string is read back to hide tools the current licence
                ' does not allow.
                ApplyToolsSettings()
            End If
        Catch ex As Exception
            MsgBox("OnEndInit " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Scan ToolsLicenceLevel Property for Licences and Set Visibility
    ''' </summary>
    ''' <remarks>
    ''' Split ToolsLicenceLevel Property with  "BarToolType;Key;LicenceLevel│BarToolType;Key;Licence
    ''' ButtonTool;tbAbort;1│ButtonTool;tbAbort;3 
    ''' </remarks>
    Private Sub ApplyToolsSettings()
        ' Each entry is read by position: field 0 is the tool key and field 1 the numeric licence
        ' level; any later fields (the type name and caption written by CheckFoundTools) are
        ' ignored. Parse errors are swallowed, so a bad string simply leaves every tool visible.
        Try
            Dim LicenceStrings As String = If(ToolsLicenceLevel, "")
            If LicenceStrings.Length > 0 Then
                Dim toolItems As String() = Nothing
                ' Splitting on '│' first means a caption that contains '│' would break its entry
                ' into two.
                If LicenceStrings.Length > 0 Then toolItems = LicenceStrings.Split("│"c)
                For Each Item As String In toolItems
                    ' -1 means "no level set" and keeps the tool visible; it is reset for each
                    ' entry so one entry's level cannot carry over to the next.
                    Dim Licence As Ixleza.ERP.Licencing.LicenceLevels = -1
                    If Item.Length > 0 Then
                        ' Entries without ';' are skipped. An entry that has one contains at least
                        ' two fields, so index 1 below always exists.
                        If Item.Contains(";") Then
                            Dim toolsProperties As String() = Item.Split(";"c)
                            If toolsProperties.Length > 0 Then
                                If Me.Tools.Exists(toolsProperties(0).ToLower()) Then
                                    'has key
                                    If IsNumeric(If(toolsProperties(1), "")) Then Licence = CInt(toolsProperties(1))
                                    ' Example: for "tbAbort;3;ButtonTool;Abort" with LicenceLevel
                                    ' 2, 3 > 2 and the tool is hidden; with LicenceLevel 3 or
                                    ' higher, or with level -1, visibility is left as designed.
                                    ' This method never sets Visible to True.
                                    If Licence = -1 Or Licence <= Info.Licence.LicenceLevel Then
                                    Else
                                        Me.Tools.Item(toolsProperties(0).ToLower()).SharedProps.Visible = False
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Scan Form for Toolbars and Put All Toolbar-tool-buttons in ToolsLicenceLevel Property
    ''' </summary>
    ''' <remarks>
    ''' "BarToolType;Key;LicenceLevel|BarToolType;Key;Licence
    ''' ButtonTool;tbAbort;1|ButtonTool;tbAbort;3 
    ''' </remarks>
    Private Sub CheckFoundTools()
        ' Rebuilds ToolsLicenceLevel as "key;level;TypeName;caption" entries joined by '│',
        ' keeping levels already stored for matching keys and giving -1 to new tools. Tools no
        ' longer present, and tools of unlisted types, drop out of the string.
        Try
            'Get Licence Levels from Property
            Dim toolLevelStr As String = If(ToolsLicenceLevel, "")
            Dim toolItems As String() = Nothing
            ' With an empty property, toolItems stays Nothing and every tool starts at -1.
            If toolLevelStr.Length > 0 Then toolItems = toolLevelStr.Split("│"c)
            Dim FrmT As New List(Of ToolsStruct)
            'Fill ToolsLicenceLevel Property
            For Each Tool As Infragistics.Win.UltraWinToolbars.ToolBase In Me.Tools
                Dim ToolFound As Boolean = False
                ' Guards against a key being listed twice; keys are compared case-insensitively,
                ' so "tbSave" and "TBSAVE" count as one tool.
                For Each fToolsp As ToolsStruct In FrmT
                    If fToolsp.Key.ToLower = Tool.Key.ToLower Then ToolFound = True
                Next
                If Not ToolFound Then
                    ' Only these four tool types get a licence entry; labels, combo boxes and
                    ' other tools are never hidden by licence.
                    If TypeOf Tool Is Infragistics.Win.UltraWinToolbars.ButtonTool Or TypeOf Tool Is Infragistics.Win.UltraWinToolbars.StateButtonTool _
                        Or TypeOf Tool Is Infragistics.Win.UltraWinToolbars.PopupMenuTool Or TypeOf Tool Is Infragistics.Win.UltraWinToolbars.ControlContainerTool Then
                        Dim Toolp As New ToolsStruct
                        Toolp.Key = Tool.Key
                        Dim Licence As Ixleza.ERP.Licencing.LicenceLevels = -1
                        If Not IsNothing(toolItems) Then
                            ' Matches the stored entries by field 0, ignoring case. If several
                            ' entries match, the level of the last one wins.
                            For Each Item As String In toolItems
                                If Item.Length > 0 Then
                                    If Item.Contains(";") Then
                                        Dim toolsProperties As String() = Item.Split(";"c)
                                        If toolsProperties.Length > 0 Then
                                            If toolsProperties(0).ToLower = Tool.Key.ToLower Then
                                                'has key
                                                If IsNumeric(If(toolsProperties(1), "")) Then Licence = CInt(toolsProperties(1))
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        Toolp.Value = Licence
                        Toolp.Type = Tool.GetType
                        Toolp.Caption = Tool.SharedProps.Caption
                        FrmT.Add(Toolp)
                    End If
                End If
            Next
            toolLevelStr = ""
            'Save it in Property For Controls to Apply Serialize To Designer.vb
            If FrmT.Count > 0 Then
                For Each t As ToolsStruct In FrmT
                    ' The enum is written as its number, so ApplyToolsSettings can parse it with
                    ' IsNumeric and CInt. Example:
                    ' "tbSave;-1;ButtonTool;Save│tbAbort;3;ButtonTool;Abort".
                    toolLevelStr &= t.Key & ";" & CInt(t.Value) & ";" & t.Type.Name & ";" & t.Caption & "│"
                Next
                ' Removes the trailing '│' that the loop adds after the last entry.
                If toolLevelStr.Length > 0 Then toolLevelStr = toolLevelStr.Substring(0, toolLevelStr.Length - 1)
            End If
            FrmT.Clear()
            ' Writing the property here lets the designer serialize the rebuilt value into the
            ' form's designer file.
            ToolsLicenceLevel = toolLevelStr
        Catch ex As Exception
            MsgBox("CheckFoundTools " & ex.Message)
        End Try
    End Sub
#End Region
#Region "Events"

    Private Sub IToolbar_PropertyChanged(sender As Object, e As Infragistics.Win.PropertyChangedEventArgs) Handles Me.PropertyChanged
        If AutoTranslate Then
            Try
                If Not Me.DesignMode Then
                    ' di is taken from DockWithinContainer only once, the first time that
                    ' property changes at run time with AutoTranslate on. Translate reads
                    ' di.IxlezaLocation. If di was never set, it throws, and its Catch leaves
                    ' captions unchanged. The Ctrl-click handlers set di themselves if needed.
                    If di Is Nothing Then
                        ' Reacts only when this change notification includes DockWithinContainer;
                        ' other property changes leave di untouched.
                        Dim pinfo As Infragistics.Shared.PropChangeInfo = e.ChangeInfo.FindPropId(Infragistics.Win.UltraWinToolbars.PropertyIds.DockWithinContainer)
                        If pinfo IsNot Nothing Then
                            If di IsNot Me.DockWithinContainer Then
                                di = Me.DockWithinContainer
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' In on-demand mode, a click with Ctrl as the only modifier opens the translator dialog for
    ''' that tool's caption. Ctrl combined with Shift or Alt does not match, and without Ctrl the
    ''' click only runs its normal action.
    ''' </summary>
    Private Sub IToolbar_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles Me.ToolClick
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                If Not DynamicKeys.Contains(e.Tool.Key) Then
                    If Me.di Is Nothing Then Me.di = Me.DockWithinContainer
                    ' The dialog gets the caption key and the caption as currently shown, which
                    ' may already be translated; the Using block disposes the form when it closes.
                    Using fr As frmTranslator = New frmTranslator(Me.di, Me.iTranslationID & "_Tool_" & e.Tool.Key, e.Tool.SharedProps.Caption)
                        If fr.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' After OK the caption is loaded again for the active language, with
                            ' the final argument True, so the edit is visible right away without
                            ' another Translate pass.
                            e.Tool.SharedProps.Caption = Translator.LoadObjectOnDemand(Me.di.IxlezaLocation, Me.iTranslationID & "_Tool_" & e.Tool.Key, e.Tool.SharedProps.Caption, Translator.ActiveLanguage, True)
                        End If
                    End Using
                Else
                    MsgBox("Cant translate dynamic control.", vbInformation)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same Ctrl-only translation entry point as ToolClick, for tools that open a dropdown (such as
    ''' popup menus), which do not necessarily raise ToolClick.
    ''' </summary>
    Private Sub IToolbar_AfterToolDropdown(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolDropdownEventArgs) Handles Me.AfterToolDropdown
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If System.Windows.Forms.Control.ModifierKeys = Keys.Control And Not DynamicKeys.Contains(e.Tool.Key) Then
                If Not DynamicKeys.Contains(e.Tool.Key) Then
                    If Me.di Is Nothing Then Me.di = Me.DockWithinContainer
                    Using fr As frmTranslator = New frmTranslator(Me.di, Me.iTranslationID & "_Tool_" & e.Tool.Key, e.Tool.SharedProps.Caption)
                        If fr.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            e.Tool.SharedProps.Caption = Translator.LoadObjectOnDemand(Me.di.IxlezaLocation, Me.iTranslationID & "_Tool_" & e.Tool.Key, e.Tool.SharedProps.Caption, Translator.ActiveLanguage, True)
                        End If
                    End Using
                Else
                    MsgBox("Cant translate dynamic control.", vbInformation)
                End If
            End If
        End If

    End Sub

#End Region
#Region "Custom Osint"
    ''' <summary>
    ''' The stored string is edited in a modal dialog through LicenceLevelEditor and displayed
    ''' through MoreVarsConstConverter.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(LicenceLevelEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.EditorBrowsableAttribute(CType(-1, System.ComponentModel.EditorBrowsableState)), TypeConverter(GetType(MoreVarsConstConverter)), System.ComponentModel.Browsable(True)>
    Public Property ToolsLicenceLevel As String
        Set(value As String)
            LicenceLevelSettings = value
        End Set
        Get
            Return LicenceLevelSettings
        End Get
    End Property
    ''' <summary>
    ''' At run time, setting the purpose reapplies the whole style, including a new draw filter. In
    ''' design mode only the value is stored, and the style comes from the constructors.
    ''' </summary>
    Public Property ToolbarPurpose As ToolbarPurposes
        Get
            Return iToolbarPurpose
        End Get
        Set(value As ToolbarPurposes)
            iToolbarPurpose = value
            If Not Me.DesignMode Then SetBaseDesignOptions()
        End Set
    End Property
    ''' <summary>
    ''' One CheckFoundTools row per tool. Value holds the licence level, -1 when unset, and
    ''' Type.Name is written out as the third field.
    ''' </summary>
    Private Structure ToolsStruct
        Dim Key As String
        Dim Type As Type
        Dim Value As Ixleza.ERP.Licencing.LicenceLevels
        Dim Caption As String
    End Structure
    ''' <summary>
    ''' Converter for the ToolsLicenceLevel property; it accepts strings in both directions and
    ''' exposes no sub-properties.
    ''' </summary>
    Friend Class MoreVarsConstConverter
        Inherits System.ComponentModel.TypeConverter
        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(String) Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            If sourceType Is GetType(String) Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function
        ''' <summary>
        ''' Returns an empty string for any value, so the property grid shows no text and editing
        ''' goes through the modal editor.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            Dim item As String = CStr(value)
            Try
                Dim convertedValue As String = ""
                Return convertedValue
            Catch
                Throw New System.InvalidCastException(CStr(value))
            End Try
        End Function
        ''' <summary>
        ''' Returns value.ToString() unchanged.
        ''' </summary>
        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            Return value.ToString()
        End Function
        Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class
    ''' <summary>
    ''' Offers a "..." button that opens a modal dialog for the licence string.
    ''' </summary>
    Friend Class LicenceLevelEditor
        Inherits System.Drawing.Design.UITypeEditor
        Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            Return System.Drawing.Design.UITypeEditorEditStyle.Modal
        End Function
        ''' <summary>
        ''' Returns the original value when no editor service is available or when the dialog is not
        ''' closed with OK, so cancelling leaves the property unchanged.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
            Dim editorService As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)
            If Not editorService Is Nothing Then
                ' The dialog receives the current string, and its ReturnValue replaces the value
                ' only after OK.
                Using val As New IToolbarSet(CStr(value))

                    If val.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        value = val.ReturnValue
                    End If
                End Using
            End If
            Return value
        End Function
    End Class
    Private Sub SetBaseDesignOptions()
        ' A new draw filter is created on each call, so after ToolbarPurpose changes the earlier
        ' filter is no longer used.
        MyBase.DrawFilter = New IToolbarDrawFilter
        Select Case Me.ToolbarPurpose
            Case ToolbarPurposes._general
                MyBase.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
            Case ToolbarPurposes._formheader
                MyBase.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2000
            Case ToolbarPurposes._mdiform
                MyBase.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        End Select
        ' Turning off OS themes and app styling keeps the appearance colors below from being
        ' replaced by system or application styles.
        MyBase.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        MyBase.UseAppStyling = False
        MyBase.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        MyBase.ShowMenuShadows = Infragistics.Win.DefaultableBoolean.True
        MyBase.RightAlignedMenus = Infragistics.Win.DefaultableBoolean.False

        ' Colors come from IStyle.Toolbar, so the toolbar follows whatever values that class holds
        ' when this method runs; later changes there are not picked up until the method is called
        ' again.
        With MyBase.Appearance
            .BackColor = IStyle.Toolbar.BackColor
            .ForeColor = System.Drawing.Color.Black
            .FontData.SizeInPoints = 10
            .BackGradientStyle = Infragistics.Win.GradientStyle.None
        End With
        With MyBase.DockAreaAppearance
            .BackColor = IStyle.Toolbar.BackColor
            .BorderColor = System.Drawing.Color.Transparent
            .BackGradientStyle = Infragistics.Win.GradientStyle.None
        End With
        With MyBase.ToolbarSettings
            .BorderStyleDocked = Infragistics.Win.UIElementBorderStyle.None
            .GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
            .AllowCustomize = Infragistics.Win.DefaultableBoolean.False
            .AllowFloating = Infragistics.Win.DefaultableBoolean.False
            .AllowHiding = Infragistics.Win.DefaultableBoolean.False
            .FillEntireRow = Infragistics.Win.DefaultableBoolean.True
            ' Padding is in pixels: 10 on the left and right, 3 above and below.
            .PaddingLeft = 10
            .PaddingRight = 10
            .PaddingTop = 3
            .PaddingBottom = 3
            With .Appearance
                .ForeColor = System.Drawing.Color.Black
                .FontData.SizeInPoints = 10
                .BackGradientStyle = Infragistics.Win.GradientStyle.None
            End With
            With .ToolAppearance
                .ForeColor = IStyle.Toolbar.ToolbarItemForeColor
                .BackGradientStyle = Infragistics.Win.GradientStyle.None
            End With
            With .HotTrackAppearance
                .ForeColor = IStyle.Toolbar.ToolbarItemForeColorHotTrack
                .BorderColor = IStyle.Toolbar.ToolbarItemBorderColorHotTrack
                .BackColor = IStyle.Toolbar.ToolbarItemBackColorHotTrack
                .BackGradientStyle = Infragistics.Win.GradientStyle.None
            End With
            With .PressedAppearance
                .ForeColor = IStyle.Toolbar.ToolbarItemForeColorPressed
                .BorderColor = IStyle.Toolbar.ToolbarItemBorderColorPressed
                .BackColor = IStyle.Toolbar.ToolbarItemBackColorPressed
                .BackGradientStyle = Infragistics.Win.GradientStyle.None
            End With
        End With
        '   'Menus (all menutool items and also close, max, restore, minimize, and scroll arrows in ribbon tab, status bar and mdi tab
        Select Case Me.ToolbarPurpose
            Case ToolbarPurposes._general
                With MyBase.MenuSettings
                    With .Appearance
                        '        'menu item area (docked on the left side and should be same color as toolbar area
                        .FontData.SizeInPoints = 10
                        .BackColor = IStyle.Toolbar.MenuBackColor
                        .BorderColor = IStyle.Toolbar.MenuBorderColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'tool area (background for caption and description area)
                    With .ToolAppearance
                        .ForeColor = IStyle.Toolbar.MenuItemForeColor
                        .BorderColor = System.Drawing.Color.Transparent
                        ' BackColorDisabled2 is not used here as a disabled color: the draw filter
                        ' reads it to paint popup-menu separator lines.
                        .BackColorDisabled2 = IStyle.Toolbar.MenuSeparatorColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'hottrack area
                    With .HotTrackAppearance
                        .ForeColor = IStyle.Toolbar.MenuItemForeColorHotTrack
                        .BackColor = IStyle.Toolbar.MenuItemBackColorHotTrack
                        .BorderColor = IStyle.Toolbar.MenuItemBorderColorHotTrack
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'pressed area
                    With .PressedAppearance
                        .ForeColor = IStyle.Toolbar.MenuItemForeColorPressed
                        .BackColor = IStyle.Toolbar.MenuItemBackColorPressed
                        .BorderColor = IStyle.Toolbar.MenuItemBorderColorPressed
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    With .IconAreaAppearance
                        ' The draw filter reads this color to paint the 26-pixel icon strip of
                        ' popup menus.
                        .BackColor = IStyle.Toolbar.MenuIconAreaColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                End With

            Case ToolbarPurposes._formheader
                With MyBase.MenuSettings
                    With .Appearance
                        '        'menu item area (docked on the left side and should be same color as toolbar area
                        .FontData.SizeInPoints = 10
                        .BackColor = IStyle.Toolbar.MenuBackColor
                        .BorderColor = IStyle.Toolbar.MenuBorderColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'tool area (background for caption and description area)
                    With .ToolAppearance
                        .ForeColor = IStyle.Toolbar.MenuItemForeColor
                        .BorderColor = System.Drawing.Color.Transparent
                        .BackColorDisabled2 = IStyle.Toolbar.MenuSeparatorColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'hottrack area
                    With .HotTrackAppearance
                        .ForeColor = IStyle.Toolbar.MenuItemForeColorHotTrack
                        .BackColor = IStyle.Toolbar.MenuItemBackColorHotTrack
                        .BorderColor = IStyle.Toolbar.MenuItemBorderColorHotTrack
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'pressed area
                    With .PressedAppearance
                        .ForeColor = IStyle.Toolbar.MenuItemForeColorPressed
                        .BackColor = IStyle.Toolbar.MenuItemBackColorPressed
                        .BorderColor = IStyle.Toolbar.MenuItemBorderColorPressed
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    With .IconAreaAppearance
                        .BackColor = IStyle.Toolbar.MenuIconAreaColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                End With

            ' The MDI layout has its own menu color set from the MDI-prefixed IStyle values; the
            ' structure otherwise matches the other two cases.
            Case ToolbarPurposes._mdiform
                With MyBase.MenuSettings
                    With .Appearance
                        '        'menu item area (docked on the left side and should be same color as toolbar area
                        .FontData.SizeInPoints = 10
                        .BackColor = IStyle.Toolbar.MDIMenuBackColor
                        .BorderColor = IStyle.Toolbar.MDIMenuBorderColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'tool area (background for caption and description area)
                    With .ToolAppearance
                        .ForeColor = IStyle.Toolbar.MDIMenuItemForeColor
                        .BorderColor = System.Drawing.Color.Transparent
                        .BackColorDisabled2 = IStyle.Toolbar.MDIMenuSeparatorColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'hottrack area
                    With .HotTrackAppearance
                        .ForeColor = IStyle.Toolbar.MDIMenuItemForeColorHotTrack
                        .BackColor = IStyle.Toolbar.MDIMenuItemBackColorHotTrack
                        .BorderColor = IStyle.Toolbar.MDIMenuItemBorderColorHotTrack
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    'pressed area
                    With .PressedAppearance
                        .ForeColor = IStyle.Toolbar.MDIMenuItemForeColorPressed
                        .BackColor = IStyle.Toolbar.MDIMenuItemBackColorPressed
                        .BorderColor = IStyle.Toolbar.MDIMenuItemBorderColorPressed
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                    With .IconAreaAppearance
                        .BackColor = IStyle.Toolbar.MDIMenuIconAreaColor
                        .BackGradientStyle = Infragistics.Win.GradientStyle.None
                    End With
                End With
        End Select

    End Sub
    'Do Not Use Themes
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property UseOsThemes As Infragistics.Win.DefaultableBoolean
        Get
            Return MyBase.UseOsThemes
        End Get
    End Property
    'Do Not Use Themes
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property UseAppStyling As Boolean
        Get
            Return MyBase.UseAppStyling
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property Style As Infragistics.Win.UltraWinToolbars.ToolbarStyle
        Get
            Return MyBase.Style
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property UseFlatMode As Infragistics.Win.DefaultableBoolean
        Get
            Return MyBase.UseFlatMode
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property MenuSettings As Infragistics.Win.UltraWinToolbars.MenuSettings
        Get
            Return MyBase.MenuSettings
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property ToolbarSettings As Infragistics.Win.UltraWinToolbars.ToolbarSettings
        Get
            Return MyBase.ToolbarSettings
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property ShowMenuShadows As Infragistics.Win.DefaultableBoolean
        Get
            Return MyBase.ShowMenuShadows
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property Appearance As Infragistics.Win.Appearance
        Get
            Return MyBase.Appearance
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property DockAreaAppearance As Infragistics.Win.Appearance
        Get
            Return MyBase.DockAreaAppearance
        End Get
    End Property
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Overloads ReadOnly Property RightAlignedMenus As Infragistics.Win.DefaultableBoolean
        Get
            Return MyBase.RightAlignedMenus
        End Get
    End Property


    ''' <summary>
    ''' Custom painting for the toolbar's elements. GetPhasesToFilter tells the toolbar which
    ''' drawing phases each element type sends to DrawElement, and in DrawElement returning True
    ''' skips the default drawing for that phase.
    ''' </summary>
    Private Class IToolbarDrawFilter
        Implements Infragistics.Win.IUIElementDrawFilter
        ''' <summary>
        ''' Only the element types listed here reach DrawElement; every other element is drawn
        ''' normally because None is returned.
        ''' </summary>
        Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
            If TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuSeparatorItemUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuControlUIElement Then
                Return Infragistics.Win.DrawPhase.AfterDrawBackColor Or Infragistics.Win.DrawPhase.BeforeDrawBorders
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuSideStripUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawBackColor Or Infragistics.Win.DrawPhase.BeforeDrawBorders Or Infragistics.Win.DrawPhase.BeforeDrawImage
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuItemAreaUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawBackColor
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.ToolSeparatorUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.ArrowUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawImage
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.ButtonToolUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawBorders
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuItemUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawBorders
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuSeparatorItemUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawElement
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.CheckMarkUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawBackColor Or Infragistics.Win.DrawPhase.BeforeDrawBorders Or Infragistics.Win.DrawPhase.BeforeDrawImage
            ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.CheckMarkImageUIElement Then
                Return Infragistics.Win.DrawPhase.BeforeDrawImage
            Else
                Return Infragistics.Win.DrawPhase.None
            End If
        End Function
        ''' <summary>
        ''' Errors are swallowed and False is returned, so if a custom drawing step fails the
        ''' element falls back to its default drawing.
        ''' </summary>
        Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
            Try
                If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawElement Then
                    If TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.ToolSeparatorUIElement Then
                        drawParams.AppearanceData.BackColor = IStyle.Toolbar.ToolbarItemSeparatorColor
                        drawParams.DrawBackColor(New Rectangle(drawParams.Element.Rect.X + 2, drawParams.Element.Rect.Y + 5, 1, 16))
                        Return True
                    ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuSeparatorItemUIElement Then
                        ' Uses BackColorDisabled2, set to the menu separator color in
                        ' SetBaseDesignOptions, to draw a 1-pixel horizontal line one pixel below
                        ' the top of the separator item.
                        drawParams.AppearanceData.BackColor = drawParams.AppearanceData.BackColorDisabled2
                        drawParams.DrawBackColor(New Rectangle(drawParams.Element.Rect.X, drawParams.Element.Rect.Y + 1, drawParams.Element.Rect.Width, 1))
                        Return True
                    End If
                End If
                If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawBorders Then
                    If TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuControlUIElement Then
                        ' Draws the popup menu border opaque and raised on all four sides.
                        drawParams.AppearanceData.ThemedElementAlpha = Infragistics.Win.Alpha.Opaque
                        drawParams.DrawBorders(Infragistics.Win.UIElementBorderStyle.Raised, System.Windows.Forms.Border3DSide.All)
                        Return True
                    ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.ButtonToolUIElement Then
                        Dim tool As Infragistics.Win.UltraWinToolbars.ToolBase = CType(drawParams.Element.GetContext(GetType(Infragistics.Win.UltraWinToolbars.ToolBase)), Infragistics.Win.UltraWinToolbars.ToolBase)
                        If Not tool Is Nothing Then
                            ' A checked state button keeps a raised border even when it is not
                            ' hot-tracked.
                            If TypeOf tool Is Infragistics.Win.UltraWinToolbars.StateButtonTool Then
                                If CType(tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked Then
                                    drawParams.DrawBorders(Infragistics.Win.UIElementBorderStyle.Raised, Windows.Forms.Border3DSide.All)
                                    Return True
                                End If
                            End If
                        End If
                        ' Hot-tracked buttons get a raised border; other buttons return False
                        ' below and keep their default borders.
                        If CType(drawParams.Element, Infragistics.Win.UltraWinToolbars.ButtonToolUIElement).IsHotTracked Then
                            drawParams.DrawBorders(Infragistics.Win.UIElementBorderStyle.Raised, Windows.Forms.Border3DSide.All)
                            Return True
                        End If
                    End If
                End If
                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.CheckMarkUIElement Then
                    Dim stateTool As Infragistics.Win.UltraWinToolbars.StateButtonTool = CType(drawParams.Element.GetContext(GetType(Infragistics.Win.UltraWinToolbars.StateButtonTool)), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                    ' For the check-mark container, the default border and background are
                    ' suppressed; its image phase is not handled here and draws normally.
                    If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawBorders Then
                        Return True
                    ElseIf drawPhase = Infragistics.Win.DrawPhase.BeforeDrawBackColor Then
                        With drawParams.AppearanceData
                        End With
                        Return True
                    End If
                End If
                If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawImage Then
                    If TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.CheckMarkImageUIElement Then
                        Dim stateTool As Infragistics.Win.UltraWinToolbars.StateButtonTool = CType(drawParams.Element.GetContext(GetType(Infragistics.Win.UltraWinToolbars.StateButtonTool)), Infragistics.Win.UltraWinToolbars.StateButtonTool)
                        If Not stateTool Is Nothing Then
                            If stateTool.Checked Then
                                ' A checked tool gets the check image stretched over the element's
                                ' rectangle. An unchecked tool draws nothing, because True is
                                ' still returned and the default image is skipped.
                                Using img As Drawing.Image = My.Resources.Resources.check_inactive_16
                                    drawParams.DrawImage(img, drawParams.Element.Rect, False, Nothing)
                                End Using
                            End If
                            ' Returns True only when the element's StateButtonTool is found;
                            ' otherwise False lets the default image draw.
                            Return True
                        End If
                    End If
                End If
                If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawBackColor Then
                    Dim toolbarManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager = CType(drawParams.Element.GetContext(GetType(Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)), Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
                    If Not toolbarManager Is Nothing Then
                        If TypeOf drawParams.Element Is Infragistics.Win.UltraWinToolbars.PopupMenuItemAreaUIElement Then
                            ' Reads the manager's own icon-area color, so each toolbar uses the
                            ' color its SetBaseDesignOptions set.
                            drawParams.AppearanceData.BackColor = toolbarManager.MenuSettings.IconAreaAppearance.BackColor

                            ' Paints a strip 26 pixels wide at x 0, from one pixel above the top
                            ' to one pixel below the bottom, so neighbouring items join into a
                            ' single unbroken icon column.
                            drawParams.DrawBackColor(New Rectangle(0, -1, 26, drawParams.Element.Rect.Height + 2))
                            Return True
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            Return False
        End Function
    End Class
    ''' <summary>
    ''' Element creation filter with no effect on layout: AfterCreateChildElements is empty and
    ''' BeforeCreateChildElements returns False, so default child elements are created.
    ''' </summary>
    Private Class IToolbarCreationFilter
        Implements Infragistics.Win.IUIElementCreationFilter

        ''' <summary>
        ''' Padding of 5 pixels on every side, plus an item height and horizontal padding; none of
        ''' the filter methods shown read these values.
        ''' </summary>
        Private ItemPadding As New System.Windows.Forms.Padding(5)
        Private ItemHeight As Integer = 26
        Private itemPaddingHorizontal As Integer = 0

#Region " IUIElementCreationFilter Members"
        Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        End Sub
        Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
            Return False
        End Function
#End Region
    End Class

#End Region

End Class
