' Holds one timeline entry: its key, label, description, processed flag and the texts for its
' process button, plus the layout used to draw and hit-test it. The owning code assigns Region,
' and every other rectangle is derived from it on each read, so changing Region or ProcessedText
' moves the layout at once. ElementFromPoint maps a point to the button, label or description,
' while HoveredElement and PressedElement only store which element is in which state.
Imports System.ComponentModel.Design

Public Class ITimelineItem
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property Key() As String = ""
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property Label() As String = ""
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property ProcessedText() As String = ""
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property Text() As String = ""
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property Processed() As Boolean = False

    ''' <summary>
    ''' Button texts keep these defaults in both constructors and are changed only through the
    ''' properties.
    ''' </summary>
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property ProcessButtonUnlockText() As Ixleza.ERP.Texts = Ixleza.ERP.Texts.ButtonStart

    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Property ProcessButtonLockedText() As Ixleza.ERP.Texts = Ixleza.ERP.Texts.ButtonPause


    ''' <summary>
    ''' Each item built this way gets its own upper-case GUID as Key.
    ''' </summary>
    Public Sub New()
        Key = Guid.NewGuid.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' The key is taken as given; nothing here checks that it is unique or non-empty.
    ''' </summary>
    Public Sub New(ByVal Key As String, ByVal Label As String, ByVal ProcessedText As String, ByVal Text As String, ByVal Processed As Boolean)
        Me.Key = Key
        Me.Label = Label
        Me.ProcessedText = ProcessedText
        Me.Text = Text
        Me.Processed = Processed

    End Sub

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Property Region() As New Rectangle

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property HoveredElement() As ITimelineItemElements = ITimelineItemElements._none

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property PressedElement() As ITimelineItemElements = ITimelineItemElements._none

    ''' <summary>
    ''' The button is tested first because it overlaps the label when ProcessedText is empty; e.g.
    ''' with Region (0,0,300,60) the label covers x 18 to 300 and the button x 220 to 300.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Default ReadOnly Property ElementFromPoint(ByVal p As System.Drawing.Point) As ITimelineItemElements
        Get
            If RegionForControl.Contains(p) Then
                Return ITimelineItemElements.Button
            ElseIf RegionForLabel.Contains(p) Then
                Return ITimelineItemElements.Label
            ElseIf RegionForText.Contains(p) Then
                Return ITimelineItemElements.Description
            Else
                Return ITimelineItemElements._none
            End If
        End Get
    End Property

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property RegionForMark() As Rectangle
        Get
            ' A 10 by 10 mark offset 3 pixels down sits centred in the 16-pixel label row.
            Return New Rectangle(Region.X, Region.Y + 3, 10, 10)
        End Get
    End Property

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property RegionForLabel() As Rectangle
        Get
            Dim s As Integer = 0
            ' With ProcessedText set, the label gives up 80 pixels at the right to the button;
            ' with Region width 300 the label width is 202 instead of 282.
            If ProcessedText.Length = 0 Then
                s = Region.Width - RegionForMark.Width - 8
            Else
                s = Region.Width - RegionForMark.Width - 8 - 80
            End If
            Return New Rectangle(Region.X + RegionForMark.Width + 8, Region.Y, s, 16)
        End Get
    End Property

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property RegionForControl() As Rectangle
        Get
            Return New Rectangle(Region.X + Region.Width - 80, Region.Y, 80, 16)
        End Get
    End Property

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property RegionForText() As Rectangle
        Get
            Dim m As Integer = 4
            ' The description starts 4 pixels below the 16-pixel label row and takes the remaining
            ' height, e.g. Region (0,0,300,60) gives (18,20,282,40); a Region shorter than 20
            ' pixels yields a negative height.
            Return New Rectangle(Region.X + RegionForMark.Width + 8, Region.Y + RegionForLabel.Height + m, Region.Width - RegionForMark.Width - 8, Region.Height - RegionForLabel.Height - m)
        End Get
    End Property

End Class
