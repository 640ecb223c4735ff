Imports System.ComponentModel

''' <summary>
''' Base window of Ixleza dialogs and MDI children. It raises InitializeLayout once before it is
''' first shown, keeps the user's window size, position and state per screen size (when
''' AllowSaveUserConfiguration is set) and carries the record identity (ID, ICSRecordType) that
''' its IFormHeader shows the change log for.
''' </summary>
Public Class IForm
  Inherits Form

#Region " Nested types "
  ''' <summary>Where an MDI child is placed when it opens.</summary>
  Public Enum StartLocation
    ''' <summary>Windows Forms' own placement (StartPosition).</summary>
    _default = 0
    ''' <summary>Horizontally centred in the MDI client area, at its top edge.</summary>
    MDIChildLocationFromTop = 1
  End Enum

  ''' <summary>How an MDI child is sized when it opens.</summary>
  Public Enum StartSize
    ''' <summary>The designed size.</summary>
    _default = 0
    ''' <summary>The designed width and the full height of the MDI client area.</summary>
    MDIChildSizeHeight = 1
  End Enum

  ''' <summary>A window's stored layout: size, location and state.</summary>
  Public Class IFormConfiguration
    Public Property Size As Size = Size.Empty
    Public Property Location As Point = Point.Empty
    Public Property State As FormWindowState = FormWindowState.Normal
  End Class
#End Region

#Region " Events "
  ''' <summary>Raised once, when the form loads and before it is shown.</summary>
  Public Event InitializeLayout(sender As Object, e As EventArgs)
  ''' <summary>The header's configure button was pressed.</summary>
  Public Event Configure(sender As Object, e As EventArgs)
  ''' <summary>The header's window menu asked for the communication history.</summary>
  Public Event CommHistory(sender As Object, e As EventArgs)
  ''' <summary>The header's window menu asked for the notification history.</summary>
  Public Event NotificationHistory(sender As Object, e As EventArgs)
  ''' <summary>The unlock button of the header's message panel was pressed.</summary>
  Public Event UnlockRequest(sender As Object, e As EventArgs)
#End Region

  Public Sub New()
    MyBase.New()
  End Sub

#Region " Properties "
  Private iIsShown As Boolean = False
  ''' <summary>True from the first Shown event on.</summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property IsShown As Boolean
    Get
      Return iIsShown
    End Get
  End Property

  ''' <summary>ID of the record the window shows (-1: none).</summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property ID As Integer = -1

  ''' <summary>Table of the record the window shows, for the change log (ICS).</summary>
  <Category("ICS")>
  Public Property ICSRecordType As Ixleza.ERP.Database.Tables = Ixleza.ERP.Database.Tables._NA

  ''' <summary>The header offers the change log of the record (ID, ICSRecordType).</summary>
  <Category("ICS"), DefaultValue(False)>
  Public Property ICSAutoTrack As Boolean = False

  ''' <summary>The window's size, position and state are kept per user and screen size.</summary>
  <Category("Behavior"), DefaultValue(False)>
  Public Property AllowSaveUserConfiguration As Boolean = False

  <Category("Layout"), DefaultValue(GetType(StartLocation), "_default")>
  Public Property OverrideStartLocation As StartLocation = StartLocation._default

  <Category("Layout"), DefaultValue(GetType(StartSize), "_default")>
  Public Property OverrideStartSize As StartSize = StartSize._default

  ''' <summary>Key under which the window layout is stored: the form's type name.</summary>
  <Browsable(False)>
  Public Overridable ReadOnly Property ConfigurationKey As String
    Get
      Return Me.GetType().FullName
    End Get
  End Property

  Private ReadOnly Property ScreenSize As Size
    Get
      Return Screen.FromControl(Me).Bounds.Size
    End Get
  End Property
#End Region

#Region " Border (NX style) "
  Private iNXStyle As Boolean = False

  ''' <summary>
  ''' On: the form is borderless with its header as caption, so a one-pixel frame is kept free and
  ''' drawn around it. Off: no frame.
  ''' </summary>
  Public Sub NXStyle_SetPadding(Value As Boolean)
    iNXStyle = Value
    Me.Padding = If(Value, New Padding(1), New Padding(0))
    Invalidate()
  End Sub

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    MyBase.OnPaint(e)
    If iNXStyle Then
      Using pn As New Pen(If(Form.ActiveForm Is Me, IStyle.WindowBorderActive, IStyle.WindowBorderInactive))
        e.Graphics.DrawRectangle(pn, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
      End Using
    End If
  End Sub

  Protected Overrides Sub OnActivated(e As EventArgs)
    MyBase.OnActivated(e)
    If iNXStyle Then Invalidate()
  End Sub

  Protected Overrides Sub OnDeactivate(e As EventArgs)
    MyBase.OnDeactivate(e)
    If iNXStyle Then Invalidate()
  End Sub
#End Region

#Region " Start "
  Protected Overrides Sub OnLoad(e As EventArgs)
    If Not DesignMode Then
      ApplyStartOverrides()
      If AllowSaveUserConfiguration Then WindowConfigLoad()
      RaiseEvent InitializeLayout(Me, EventArgs.Empty)
    End If
    MyBase.OnLoad(e)
  End Sub

  Protected Overrides Sub OnShown(e As EventArgs)
    iIsShown = True
    If Not DesignMode Then LicenceValidation.ValidateLicences(Me)
    MyBase.OnShown(e)
  End Sub

  Private Sub ApplyStartOverrides()
    If Not IsMdiChild OrElse MdiParent Is Nothing Then Exit Sub
    Dim client As Control = Nothing
    For Each c As Control In MdiParent.Controls
      If TypeOf c Is MdiClient Then client = c : Exit For
    Next
    If client Is Nothing Then Exit Sub
    Dim area = client.ClientSize
    If OverrideStartSize = StartSize.MDIChildSizeHeight Then
      Me.Height = Math.Max(MinimumSize.Height, area.Height)
    End If
    If OverrideStartLocation = StartLocation.MDIChildLocationFromTop Then
      Me.StartPosition = FormStartPosition.Manual
      Me.Location = New Point(Math.Max(0, (area.Width - Me.Width) \ 2), 0)
    End If
  End Sub
#End Region

#Region " Window configuration "
  ''' <summary>Applies the stored layout for this screen size, if one is stored (a minimized state is not restored).</summary>
  Public Sub WindowConfigLoad()
    Dim cfg As New IFormConfiguration
    Persistence.WindowLayout.ConfigurationLoad(ConfigurationKey, ScreenSize, cfg)
    If cfg.Size.Width > 0 AndAlso cfg.Size.Height > 0 Then
      Me.StartPosition = FormStartPosition.Manual
      Me.Size = cfg.Size
      Me.Location = cfg.Location
      If cfg.State <> FormWindowState.Minimized Then Me.WindowState = cfg.State
    End If
  End Sub

  ''' <summary>Stores the current layout for this screen size.</summary>
  Public Sub WindowConfigSave()
    Dim cfg As New IFormConfiguration With {.State = Me.WindowState}
    Dim b = If(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds)
    cfg.Size = b.Size
    cfg.Location = b.Location
    Persistence.WindowLayout.ConfigurationSave(ConfigurationKey, ScreenSize, cfg)
  End Sub

  ''' <summary>Forgets the stored layout for this screen size.</summary>
  Public Sub WindowConfigReset()
    Persistence.WindowLayout.ConfigurationResetScreen(ConfigurationKey, ScreenSize)
  End Sub

  ''' <summary>Forgets the stored layouts for every screen size.</summary>
  Public Sub WindowConfigResetAll()
    Persistence.WindowLayout.ConfigurationResetAll(ConfigurationKey)
  End Sub
#End Region

#Region " Header requests "
  Public Sub RaiseConfigureEvent()
    RaiseEvent Configure(Me, EventArgs.Empty)
  End Sub

  Public Sub RaiseCommHistoryEvent()
    RaiseEvent CommHistory(Me, EventArgs.Empty)
  End Sub

  Public Sub RaiseNotificationHistoryEvent()
    RaiseEvent NotificationHistory(Me, EventArgs.Empty)
  End Sub

  Public Sub RaiseUnlockRequest()
    RaiseEvent UnlockRequest(Me, EventArgs.Empty)
  End Sub
#End Region

End Class
