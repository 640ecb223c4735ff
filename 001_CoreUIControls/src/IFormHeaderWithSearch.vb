' Header bar that adds a right-docked search area, with an optional grid-layout dropdown, to the
' base header. It passes the search toolbox's text, date, fiscal-period and SQL helper members
' straight through as its own properties. The constructor builds the child controls once, and
' SetSize recomputes the width of the search area whenever a visibility or selector setting
' changes. Keyboard shortcuts on the parent form move focus into the search field or back out of
' it to a grid or other control. Search clicks raise OnSearch before focus leaves the field, and
' the saved toolbox configuration is loaded once, either on the parent form's InitializeLayout or,
' with no parent form, when the handle is created.
Imports System.ComponentModel
Imports Core.UI.Controls.Enums

Public Class IFormHeaderWithSearch
    Inherits IFormHeader

    Private WithEvents EditorsBox As New Panel
    Private WithEvents EditorsBoxPanel As New IFormMainBarPanel
    Private WithEvents SearchToolbox As New IFormMainBarToolbox
    Private WithEvents DropDownGrid As New IFormButtonDropdown
    ''' <summary>
    ''' Tracks the requested visibility of the dropdown on its own, because Control.Visible reads
    ''' False while the parent EditorsBox is hidden, which would make SetSize leave out the dropdown
    ''' width.
    ''' </summary>
    Private DropDownGridVisible As Boolean = False

    ''' <summary>
    ''' Set only at the end of CreateControls, so the ControlAdded handler leaves the header's own
    ''' children in their construction order.
    ''' </summary>
    Private ControlsCreated As Boolean = False

    Sub New()
        MyBase.New()

        ' Layout is suspended while the children are added; ResumeLayout(False) then resumes
        ' without forcing an immediate layout pass.
        SuspendLayout()
        CreateControls()
        ResumeLayout(False)
    End Sub

    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Drops the remembered focus target before the children are disposed, so the header keeps
        ' no reference to another control afterwards.
        LastActiveControl = Nothing
        DestroyControls()
    End Sub

    Private Sub CreateControls()
        With EditorsBox
            .Dock = DockStyle.Right
            .Padding = New Padding(0, 3, 10, 5)
            .BackColor = IStyle.BackColorCaption
            ' The whole search area starts hidden until ViewToolBox is set True.
            .Visible = False

        End With
        Controls.Add(EditorsBox)
        With SearchToolbox
            .Dock = DockStyle.Right
            .BackColor = Color.Transparent
        End With
        EditorsBox.Controls.Add(SearchToolbox)
        With EditorsBoxPanel
            .Dock = DockStyle.Fill
            .Padding = New Padding(6, 3, 0, 3)
            .BackColor = IStyle.BackColorCaption
        End With
        EditorsBox.Controls.Add(EditorsBoxPanel)
        With DropDownGrid
            .Dock = DockStyle.Left
            .Image = My.Resources.ico_zobrazeni
            .Padding = New Padding(0, 0, 0, 0)
            .Visible = False
        End With
        EditorsBox.Controls.Add(DropDownGrid)

        ' Sizes the box from the toolbox width now that all children exist.
        SetSize()

        DefaultSearchOptions = SearchOptions.StartWith
        ControlsCreated = True
    End Sub

    Private Sub DestroyControls()
        Controls.Remove(EditorsBox)
        EditorsBox.Dispose()
        Controls.Remove(SearchToolbox)
        SearchToolbox.Dispose()
        Controls.Remove(EditorsBoxPanel)
        EditorsBoxPanel.Dispose()
        Controls.Remove(DropDownGrid)
        DropDownGrid.Dispose()

        CustomMenus.Clear()
    End Sub

    Private Sub ParentForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ParentForm.KeyDown
        Select Case e.KeyCode
            Case Keys.F
                ' Ctrl+F with no other modifier moves focus into the search field.
                If e.Control And e.Alt = False And e.Shift = False Then
                    SearchToolbox.Focus()
                End If
                ' Alt+F raises OnSearch only when the field held text, after clearing it, so an
                ' already empty field triggers no search; focus then leaves the field either way.
                If e.Alt And e.Control = False And e.Shift = False Then
                    If e.KeyCode = Keys.F Then
                        If SearchToolbox.SearchText.Length > 0 Then
                            SearchToolbox.SearchText = ""
                            RaiseEvent OnSearch()
                        End If
                        EscapeFromSearch()
                    End If
                End If
            Case Keys.Escape
                ' Escape has an effect only while the search field has focus, because
                ' EscapeFromSearch checks that first.
                EscapeFromSearch()
        End Select
    End Sub

    Private Sub EscapeFromSearch()
        ' Any exception while moving focus is swallowed, leaving focus where it was.
        Try
            If SearchToolbox.Focused Then
                If LastActiveControl IsNot Nothing Then
                    ' The remembered control is used once and cleared, so the next escape falls
                    ' through to the lookup below unless it is set again.
                    LastActiveControl.Focus()
                    LastActiveControl = Nothing
                Else
                    ' If SetBestFormControl returns False, the first UltraGrid among the form's
                    ' direct children gets focus, otherwise the first direct child that can take
                    ' focus; nested controls are not searched.
                    If Not SetBestFormControl() Then
                        For Each ctrl As Control In ParentForm.Controls
                            If TypeOf (ctrl) Is Infragistics.Win.UltraWinGrid.UltraGrid Then
                                ctrl.Focus()
                                Return
                            End If
                        Next
                        For Each ctrl As Control In ParentForm.Controls
                            If ctrl.CanFocus Then
                                ctrl.Focus()
                                Return
                            End If
                        Next
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    Public Event OnSearch()
    ''' <summary>
    ''' A toolbox search click runs the search and then moves focus out of the field, as Escape
    ''' does.
    ''' </summary>
    Private Sub SearchToolbox_SearchClick() Handles SearchToolbox.SearchClick
        RaiseEvent OnSearch()
        EscapeFromSearch()
    End Sub

    Public Property SearchText() As String
        Get
            Return SearchToolbox.SearchText
        End Get
        Set(ByVal value As String)
            SearchToolbox.SearchText = value
        End Set
    End Property

    Public Property DateFrom() As Object
        Get
            Return SearchToolbox.DateFrom
        End Get
        Set(ByVal value As Object)
            SearchToolbox.DateFrom = value
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the property grid and never written to designer code, so the fiscal values are
    ''' set only at run time.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FiscalYear() As Integer
        Get
            Return SearchToolbox.FiscalYear
        End Get
        Set(ByVal value As Integer)
            SearchToolbox.FiscalYear = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FiscalMonth() As Integer
        Get
            Return SearchToolbox.FiscalMonth
        End Get
        Set(ByVal value As Integer)
            SearchToolbox.FiscalMonth = value
        End Set
    End Property

    Public Property FiscalMonthAllowsNull() As Boolean
        Get
            Return SearchToolbox.FiscalMonthAllowsNull
        End Get
        Set(ByVal value As Boolean)
            SearchToolbox.FiscalMonthAllowsNull = value
        End Set
    End Property

    Public Property DateTo() As Object
        Get
            Return SearchToolbox.DateTo
        End Get
        Set(ByVal value As Object)
            SearchToolbox.DateTo = value
        End Set
    End Property

    ''' <summary>
    ''' Both SQL date strings come from the same ToSQLDate helper and differ only in the Boolean
    ''' flag passed with the date object.
    ''' </summary>
    Public ReadOnly Property SQLDateFrom() As String
        Get
            Return Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateFrom, True)
        End Get
    End Property

    Public ReadOnly Property SQLDateTo() As String
        Get
            Return Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(DateTo, False)
        End Get
    End Property

    Public Property ViewToolBox() As Boolean
        Get
            Return EditorsBox.Visible
        End Get
        Set(ByVal value As Boolean)
            EditorsBox.Visible = value
            ' Every setting here that can change the visible width is followed by SetSize.
            SetSize()
        End Set
    End Property

    Public Property ViewSearchField() As Boolean
        Get
            Return SearchToolbox.ViewSearch
        End Get
        Set(ByVal value As Boolean)
            SearchToolbox.ViewSearch = value
            SetSize()
        End Set
    End Property

    Public Property DateSelectorType() As IFormMainBarToolbox.DateSelectorTypes
        Get
            Return SearchToolbox.DateSelectorType
        End Get
        Set(ByVal value As IFormMainBarToolbox.DateSelectorTypes)
            SearchToolbox.DateSelectorType = value
            SetSize()
        End Set
    End Property

    Public Property ViewGridLayoutButton() As Boolean
        Get
            Return DropDownGridVisible
        End Get
        Set(ByVal value As Boolean)
            DropDownGridVisible = value
            DropDownGrid.Visible = value
            SetSize()
        End Set
    End Property

    Public Property DefaultSearchOptions() As SearchOptions
        Get
            Return SearchToolbox.DefaultSearchOptions
        End Get
        Set(ByVal value As SearchOptions)
            SearchToolbox.DefaultSearchOptions = value
        End Set
    End Property


    Public ReadOnly Property SelectedSearchOptions() As SearchOptions
        Get
            Return SearchToolbox.SelectedSearchOptions
        End Get
    End Property

    Public Function SQL_GetTextQry() As String
        Return SearchToolbox.SQL_GetTextQry()
    End Function
    Public Function SQL_GetTextQry(ByVal OrigQry As String) As String
        Return SearchToolbox.SQL_GetTextQry(OrigQry)
    End Function
    Public Function SQL_GetDateQry() As String
        Return SearchToolbox.SQL_GetDateQry()
    End Function
    Public Function SQL_GetDateQry(ByVal OrigQry As String) As String
        Return SearchToolbox.SQL_GetDateQry(OrigQry)
    End Function

    ''' <summary>
    ''' The overloads without a Checked argument add the column as checked.
    ''' </summary>
    Public Sub AddSearchCol(ByVal ColumnName As String, ByVal ColumnKey As String)
        SearchToolbox.AddSearchColumn(ColumnName, ColumnKey, True)
    End Sub
    Public Sub AddSearchCol(ByVal ColumnName As String, ByVal ColumnKey As String, ByVal Checked As Boolean)
        SearchToolbox.AddSearchColumn(ColumnName, ColumnKey, Checked)
    End Sub

    Public Sub AddDateCol(ByVal ColumnName As String, ByVal ColumnKey As String)
        SearchToolbox.AddDateColumn(ColumnName, ColumnKey, True)
    End Sub
    Public Sub AddDateCol(ByVal ColumnName As String, ByVal ColumnKey As String, ByVal Checked As Boolean)
        SearchToolbox.AddDateColumn(ColumnName, ColumnKey, Checked)
    End Sub

    Public Property StartDateRange() As StartDateRanges
        Get
            Return SearchToolbox.StartDateRange
        End Get
        Set(ByVal value As StartDateRanges)
            SearchToolbox.StartDateRange = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designers and IntelliSense; it reads as an empty string and ignores any assigned
    ''' value.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property XMLConfiguration() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property



    ''' <summary>
    ''' Width is the dropdown width when it is requested visible, plus the toolbox width, plus 15
    ''' pixels; for example a 30-pixel dropdown and a 200-pixel toolbox give 245. It is assigned
    ''' only on change, to avoid a needless relayout.
    ''' </summary>
    Private Sub SetSize()
        Dim w As Integer = 0
        If DropDownGridVisible Then w += DropDownGrid.Width
        w += SearchToolbox.Width + 15
        If EditorsBox.Width <> w Then EditorsBox.Width = w
    End Sub

    Private Sub IFormMainBar_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        ' Controls added after construction move to the front of the z-order; WinForms docks from
        ' back to front, so EditorsBox keeps its right-docked slot and the new control is docked
        ' after it.
        If ControlsCreated Then e.Control.BringToFront()
    End Sub

    Private Sub ParentForm_InitializeLayout(sender As Object, e As EventArgs) Handles ParentForm.InitializeLayout
        ' The parent form's layout initialization triggers the configuration load and marks it as
        ' done.
        SearchToolbox.LoadConfig()
        Loaded = True
    End Sub
    Private Sub IFormHeaderWithSearch_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' Fallback for a header without a parent form: the configuration loads once, when its
        ' window handle is created.
        If Not Loaded And ParentForm Is Nothing Then
            SearchToolbox.LoadConfig()
            Loaded = True
        End If
    End Sub

    ''' <summary>
    ''' Guards against loading the toolbox configuration twice.
    ''' </summary>
    Private Loaded As Boolean = False
End Class
