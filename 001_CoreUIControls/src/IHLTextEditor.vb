' Extends the FastColoredTextBox editor with licence-based visibility, change tracking and
' keyboard-navigation hooks. The shadowed Visible setter is the gate for licence checks.
' ValidateLicenceLevel only decides to hide and goes through that setter, so a later attempt to
' show an unlicensed editor is still forced to False. ICSSaveValue takes a snapshot of Text so
' ICSValueOriginal can later be compared with ICSValueNew.
Imports Infragistics.Win.HTMLLibrary
Imports Infragistics.Win.HTMLLibrary.HTMLDescriptionFile
Imports Ixleza.ERP.Licencing

Public Class IHLTextEditor
    Inherits FastColoredTextBoxNS.FastColoredTextBox
    Implements ILicenceDependent, ITrackableControl, IKeyboardNavigationSupport

    ''' <summary>
    ''' -1 means there is no minimum level. Any other value hides the editor when it is higher than
    ''' the session's licence level. This property is ignored whenever LicencesAllowed has entries.
    ''' </summary>
    Public Property LicenceLevel As Ixleza.ERP.Licencing.LicenceLevels = -1
    ''' <summary>
    ''' When this list is not empty it replaces the LicenceLevel check: the session level must be in
    ''' the list, or the list must contain -1 to allow every level.
    ''' </summary>
    Public Property LicencesAllowed As New List(Of Ixleza.ERP.Licencing.LicenceLevels)

    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' Runs only once the handle exists, so a call made before creation does nothing. Example:
        ' LicenceLevel 3 with session level 2 gives 3 > 2 and hides the editor, while 2 or -1
        ' leaves visibility as it is. It never sets Visible to True.
        If Me.Created Then
            If LicencesAllowed.Count > 0 Then
                If Not LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(-1) Then
                    Me.Visible = False
                End If
            Else
                If LicenceLevel <> -1 And LicenceLevel > Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                    Me.Visible = False
                End If
            End If
        End If
    End Sub

    Public Shadows Property Visible As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            ' In the designer the value passes straight through. At run time a failed licence
            ' check turns any requested True into False.
            If Not DesignMode Then
                If LicencesAllowed.Count > 0 Then
                    If LicencesAllowed.Contains(Ixleza.ERP.Session.Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(-1) Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                Else
                    If LicenceLevel = -1 Or LicenceLevel <= Ixleza.ERP.Session.Info.Licence.LicenceLevel Then
                        MyBase.Visible = value
                    Else
                        MyBase.Visible = False
                    End If
                End If
            Else
                MyBase.Visible = value
            End If
        End Set
    End Property

#Region " Property Changes "

#Region " ICS "
    Dim iICSEnabled As Boolean = False
    Dim iICSFieldDescription As String = ""
    Dim iICSCaptionControl As Control = Nothing

    Property ICSEnabled() As Boolean
        Get
            Return iICSEnabled
        End Get
        Set(ByVal value As Boolean)
            iICSEnabled = value
        End Set
    End Property
    Property ICSFieldDescription() As String
        Get
            Return iICSFieldDescription
        End Get
        Set(ByVal value As String)
            iICSFieldDescription = value
        End Set
    End Property
    Property ICSCaptionControl() As Control
        Get
            Return iICSCaptionControl
        End Get
        Set(ByVal value As Control)
            iICSCaptionControl = value
        End Set
    End Property
    Dim iICSValueOriginal As Object = Nothing
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        ' Snapshot of the current text, compared later with ICSValueNew to detect edits.
        iICSValueOriginal = Me.Text
    End Sub

    'Das Feld was den aktuell eingestellten Wert eines Editors zurückliefert (Value) s dieser Property zu finden!
    ReadOnly Property ICSValueNew() As Object
        Get
            Return Me.Text
        End Get
    End Property
    ReadOnly Property ICSValueOriginal() As Object
        Get
            Return iICSValueOriginal
        End Get
    End Property
#End Region

#End Region
#Region " FastColoredTextbox "

    Public Sub New()
        Try
            If Not Me.DesignMode Then

                ' The relative path resolves against the process's current directory, and the file
                ' is assigned only when it exists there. Any exception in this block is discarded
                ' so construction still completes.
                If IO.File.Exists("htmlDesc.xml") Then
                    Me.DescriptionFile = "htmlDesc.xml"
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


#End Region

    Public Property ShowFocus As Boolean = True
    Dim IsEntered As Boolean = False

    ''' <summary>
    ''' Entering and leaving toggle IsEntered and invalidate the control so it repaints.
    ''' </summary>
    Private Sub ITextEditor_Leave(sender As Object, e As EventArgs) Handles MyBase.Leave
        IsEntered = False
        Invalidate()
    End Sub
    Private Sub ITextEditor_Enter(sender As Object, e As EventArgs) Handles MyBase.Enter
        IsEntered = True
        Invalidate()
    End Sub

    ''' <summary>Keyboard navigation: the editor (or a part of it) holds the focus.</summary>
    Private ReadOnly Property IKeyboardNavigationSupport_Focused As Boolean Implements IKeyboardNavigationSupport.Focused
        Get
            ' ContainsFocus is also True when a child control holds the focus.
            Return Me.ContainsFocus
        End Get
    End Property

    Private ReadOnly Property IKeyboardNavigationSupport_CanFocus As Boolean Implements IKeyboardNavigationSupport.CanFocus
        Get
            Return Me.CanFocus
        End Get
    End Property

End Class
