' Paints a vertical column of workflow steps from Items: one equal-height band per step, with a
' circular mark, a label, an optional description, and either right-aligned info text or a
' clickable box below. Mouse handlers keep each item's HoveredElement and PressedElement current
' through ElementFromPoint and repaint. In workflow mode a release over a box hands the item to
' ProcessItem, which sets Processed on it and possibly on its neighbours, raising OnItemLock or
' OnItemUnlock first so handlers can cancel. Translate swaps labels and descriptions for
' translated text, keeping the untranslated values in OriginValues, and a Ctrl+click can open a
' translator dialog for one element. A modal designer editor and a summary type converter serve
' the Items property in the property grid.
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Culture.Translation.Translator
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel

<DefaultEvent("OnItemLock")>
Public Class ITimeline
    Inherits Control
    Implements ITranslatable

    ''' <summary>
    ''' Raised before an item becomes Processed; a handler sets cancel to True to keep it unlocked.
    ''' Under KeepQueue, a cancel on any earlier item aborts the whole lock, including the clicked
    ''' one.
    ''' </summary>
    Public Event OnItemLock(ByVal i As ITimelineItem, ByRef cancel As Boolean)
    ''' <summary>
    ''' Raised before an item is set back to not Processed; under KeepQueue, a cancel leaves that
    ''' item and every later one processed.
    ''' </summary>
    Public Event OnItemUnlock(ByVal i As ITimelineItem, ByRef cancel As Boolean)

    ''' <summary>
    ''' Chooses what is drawn under each label, and MouseUp only processes box clicks when this is
    ''' workflow.
    ''' </summary>
    Private iDisplayType As DisplayTypes = DisplayTypes.timeline
    Enum DisplayTypes
        timeline = 1
        workflow = 2
    End Enum
    ''' <summary>
    ''' By default locking fills the queue from the top, while unlocking touches only the clicked
    ''' item.
    ''' </summary>
    Private iWorkflowLockBehavior As WorkflowBehaviors = WorkflowBehaviors.KeepQueue
    Private iWorkflowUnlockBehavior As WorkflowBehaviors = WorkflowBehaviors.Independent
    ''' <summary>
    ''' Independent changes only the clicked item; KeepQueue also locks the unprocessed items before
    ''' it, or unlocks the items from it to the end of the list.
    ''' </summary>
    Enum WorkflowBehaviors
        Independent = 1
        KeepQueue = 2
    End Enum
    ''' <summary>
    ''' ColorStart paints processed marks and their solid connectors, ColorEnd paints pending marks
    ''' and the dashed or dotted connectors.
    ''' </summary>
    Private iColorStart As System.Drawing.Color = System.Drawing.Color.FromArgb(45, 155, 190)
    Private iColorEnd As System.Drawing.Color = System.Drawing.Color.FromArgb(253, 178, 4)
    Private PointSize As Single = 20

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.OptimizedDoubleBuffer Or _
                    ControlStyles.SupportsTransparentBackColor Or _
                    ControlStyles.ResizeRedraw, True)
        Me.BackColor = Color.Transparent
    End Sub

    Public Property DisplayType As DisplayTypes
        Set(value As DisplayTypes)

            iDisplayType = value

            Me.Invalidate()
        End Set

        Get
            Return iDisplayType
        End Get
    End Property

    ''' <summary>
    ''' No repaint here, since the behaviour is only read when the next click is processed.
    ''' </summary>
    Public Property WorkflowLockBehavior As WorkflowBehaviors
        Set(value As WorkflowBehaviors)

            iWorkflowLockBehavior = value

        End Set

        Get
            Return iWorkflowLockBehavior
        End Get
    End Property

    Public Property WorkflowUnlockBehavior As WorkflowBehaviors
        Set(value As WorkflowBehaviors)

            iWorkflowUnlockBehavior = value

        End Set

        Get
            Return iWorkflowUnlockBehavior
        End Get
    End Property

    Public Property ColorStart As System.Drawing.Color
        Set(value As System.Drawing.Color)
            iColorStart = value

            Me.Invalidate()
        End Set

        Get
            Return iColorStart
        End Get
    End Property

    Public Property ColorEnd As System.Drawing.Color
        Set(value As System.Drawing.Color)
            iColorEnd = value

            Me.Invalidate()
        End Set

        Get
            Return iColorEnd
        End Get
    End Property

    ''' <summary>
    ''' List order is both the top-to-bottom drawing order and the queue order used by KeepQueue.
    ''' The same list instance is handed out, so callers add or remove items directly and must
    ''' invalidate the control themselves.
    ''' </summary>
    Private _Items As New List(Of ITimelineItem)
    ''' <summary>
    ''' Holds the Steps
    ''' </summary>
    <Editor(GetType(ITimelineEditor), GetType(UITypeEditor))>
    <TypeConverter(GetType(ITimelineConverter))>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Items As List(Of ITimelineItem)
        Get
            Return _Items
        End Get
    End Property

    Private _Buttons As Boolean = False

    Public Property Buttons() As Boolean
        Get
            Return _Buttons
        End Get
        Set(value As Boolean)
            _Buttons = value
        End Set
    End Property

    ''' <summary>
    ''' Every paint uses the vertical layout, whatever DisplayType is.
    ''' </summary>
    Private Sub IProcessQueue_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        PaintVertical(e)
    End Sub

    Private Sub PaintHorizontal()

    End Sub

    ''' <summary>
    ''' Lays out and draws each item in list order; LastItem carries the previous item so connectors
    ''' and the next-step highlight can depend on it.
    ''' </summary>
    Private Sub PaintVertical(e As System.Windows.Forms.PaintEventArgs)
        'DETERMINE
        Dim ControlArea As New Rectangle(Me.Padding.Left, Me.Padding.Top, Me.Width - Me.Padding.Left - Me.Padding.Right, Me.Height - Me.Padding.Top - Me.Padding.Bottom)

        'MAKE EVERYTHING NICE
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        'TRY TO PAINT STEPS
        Dim iItemIndex As Integer = 0
        Dim LastItem As ITimelineItem = Nothing

        For Each Item In Me.Items

            ' Each item gets an equal band of the padded area, and its other regions are read only
            ' after this assignment in the same pass. The divisions are floating point and rounded
            ' to Integer: with height 100 and 3 items the bands are 33 high at Y 0, 33 and 67. An
            ' empty list never reaches this line, so the division by Count cannot be by zero.
            Item.Region = New Rectangle(ControlArea.X, ControlArea.Y + ((ControlArea.Height / Me.Items.Count) * iItemIndex), ControlArea.Width, ControlArea.Height / Me.Items.Count)

            ' Processed marks are drawn as filled ColorStart circles.
            If Item.Processed Then
                '+1 PAINT LIKE A BOSS

                '1.1 Draw Mark
                Using DrawMarkPen As New Pen(Me.ColorStart, 3)
                    e.Graphics.DrawEllipse(DrawMarkPen, Item.RegionForMark)

                    Using DrawMarkBrush As New SolidBrush(Me.ColorStart)
                        e.Graphics.FillEllipse(DrawMarkBrush, Item.RegionForMark)
                    End Using
                End Using

            Else
                ' PAINT LIKE A BABY
                '1.1 Draw Mark
                Using DrawMarkPen As New Pen(Me.ColorEnd, 3)
                    e.Graphics.DrawEllipse(DrawMarkPen, Item.RegionForMark)

                    ' A pending mark is filled only when the item right before it is processed,
                    ' which singles out the next step due; other pending marks stay hollow rings.
                    If Not LastItem Is Nothing AndAlso LastItem.Processed Then
                        Using DrawMarkBrush As New SolidBrush(Me.ColorEnd)
                            e.Graphics.FillEllipse(DrawMarkBrush, Item.RegionForMark)
                        End Using
                    End If
                End Using

            End If

            '1.2 Draw Label
            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel
            Dim LabelFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter
            ' TextFont builds a new Font on each read, so each use disposes its own copy.
            Using AudioFont As Font = Me.TextFont
                TextRenderer.DrawText(e.Graphics, Item.Label, AudioFont, Item.RegionForLabel, Color.Black, LabelFlags)
            End Using

            '2 Paint Bottom Part.
            Select Case Me.DisplayType
                Case DisplayTypes.timeline
                    ' Info text is drawn right-aligned in DimGray, and only when ProcessedText is
                    ' not empty.
                    If Item.ProcessedText.Length > 0 Then
                        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel
                        Dim InfoFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                        Using FontForBottomElements As Font = Me.TextFont
                            TextRenderer.DrawText(e.Graphics, Item.ProcessedText, FontForBottomElements, Item.RegionForControl, Color.DimGray, InfoFlags)
                        End Using
                    End If
                Case DisplayTypes.workflow

                    ' Workflow mode draws a thin dotted connector from the mark down to a 75 by 24
                    ' box at the band's right, which acts as the lock or unlock button.
                    e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                    Using DrawBoxPen As New Pen(System.Drawing.Color.FromArgb(220, 220, 220))
                        DrawBoxPen.DashStyle = DashStyle.Dot

                        '2.1 Draw Conntection Line Part 1
                        Dim p1x As Integer = Item.RegionForMark.X + Item.RegionForMark.Width / 2 + 5
                        Dim p1y As Integer = Item.RegionForMark.Y + Item.RegionForMark.Height / 2 - 5
                        Dim p2x As Integer = p1x + 10
                        ' The horizontal connector runs 5 pixels above the top of this item's
                        ' band.
                        Dim p2y As Integer = Item.Region.Y - 5

                        e.Graphics.DrawLine(DrawBoxPen, p1x, p1y, p2x, p2y)

                        '2.2 Draw Conntection Line Part 2
                        Dim p3x As Integer = p1x + 10
                        Dim p3y As Integer = p2y
                        ' This sum reduces to Item.Region.Width, used directly as the x coordinate
                        ' of the box's right edge.
                        Dim p4x As Integer = p3x + (Item.Region.Width - p3x)
                        Dim p4y As Integer = p2y

                        e.Graphics.DrawLine(DrawBoxPen, p3x, p3y, p4x, p4y)

                        '2.3 Draw Box
                        Dim BoxRect As New Rectangle(p4x - 75, p2y, 75, 24)

                        '2.4 Draw Box
                        If Item.PressedElement = ITimelineItemElements.Button Then
                            DrawBoxPen.DashStyle = DashStyle.Solid
                            Using BoxBrush As New SolidBrush(System.Drawing.Color.FromArgb(200, 200, 200))
                                e.Graphics.FillRectangle(BoxBrush, BoxRect)
                            End Using
                            e.Graphics.DrawRectangle(DrawBoxPen, BoxRect)
                        Else
                            If Item.HoveredElement = ITimelineItemElements.Button Then
                                DrawBoxPen.DashStyle = DashStyle.Solid
                                Using BoxBrush As New SolidBrush(System.Drawing.Color.FromArgb(220, 220, 220))
                                    e.Graphics.FillRectangle(BoxBrush, BoxRect)
                                End Using
                                e.Graphics.DrawRectangle(DrawBoxPen, BoxRect)
                            Else
                                DrawBoxPen.DashStyle = DashStyle.Solid
                                Using BoxBrush As New SolidBrush(System.Drawing.Color.FromArgb(240, 240, 240))
                                    e.Graphics.FillRectangle(BoxBrush, BoxRect)
                                End Using
                                e.Graphics.DrawRectangle(DrawBoxPen, BoxRect)
                            End If
                        End If

                        '2.5 Draw Box Content
                        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel

                        Dim BoxFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter

                        Using FontForBottomElements As Font = Me.TextFont

                            ' The caption follows Processed, so it names what ProcessItem will do
                            ' on the next click: unlock a processed item, lock a pending one.
                            If Item.Processed Then
                                TextRenderer.DrawText(e.Graphics, Item.ProcessButtonUnlockText.Translate, FontForBottomElements, BoxRect, Color.DimGray, BoxFlags)
                            Else
                                TextRenderer.DrawText(e.Graphics, Item.ProcessButtonLockedText.Translate, FontForBottomElements, BoxRect, Color.DimGray, BoxFlags)
                            End If
                        End Using
                    End Using
            End Select

            ' The description is drawn only when its region is at least 18 pixels tall, so
            ' word-wrapped text is never squeezed into a sliver.
            If Item.RegionForText.Height >= 18 Then
                '3 Draw Title
                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel

                Dim TextFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.WordBreak
                Using FontForText As Font = Me.TextFont
                    TextRenderer.DrawText(e.Graphics, Item.Text, FontForText, Item.RegionForText, Color.Gray, TextFlags)
                End Using
            End If
            '4 Draw connection
            If Not LastItem Is Nothing Then
                If Item.Processed Then
                    Using LinePen As New Pen(Me.ColorStart, 2)
                        LinePen.DashStyle = DashStyle.Solid

                        'Stepwise
                        Dim LastY As New Point(LastItem.RegionForMark.X + LastItem.RegionForMark.Width / 2, LastItem.RegionForMark.Y + LastItem.RegionForMark.Height + 1)
                        Dim ThisY As New Point(Item.RegionForMark.X + Item.RegionForMark.Width / 2, Item.RegionForMark.Y)
                        e.Graphics.DrawLine(LinePen, LastY, ThisY)
                    End Using
                Else
                    Using LinePen As New Pen(Me.ColorEnd, 2)
                        If LastItem.Processed Then
                            LinePen.DashStyle = DashStyle.Dash
                        Else
                            LinePen.DashStyle = DashStyle.Dot
                        End If
                        'Stepwise
                        Dim LastY As New Point(LastItem.RegionForMark.X + LastItem.RegionForMark.Width / 2, LastItem.RegionForMark.Y + LastItem.RegionForMark.Height + 1)
                        Dim ThisY As New Point(Item.RegionForMark.X + Item.RegionForMark.Width / 2, Item.RegionForMark.Y)
                        e.Graphics.DrawLine(LinePen, LastY, ThisY)
                    End Using
                End If
            End If

            ' These two must advance after all drawing, since the band position and the connector
            ' both depend on the previous values.
            iItemIndex += 1
            LastItem = Item
        Next

    End Sub

    ''' <summary>
    ''' Returns a fresh Arial 10 pt font each time; each caller in this class disposes its copy with
    ''' Using.
    ''' </summary>
    Private ReadOnly Property TextFont As Font
        Get
            Dim style As System.Drawing.FontStyle = Drawing.FontStyle.Regular
            Return New Font("Arial", 10.0, style, GraphicsUnit.Point)
        End Get
    End Property

    ''' <summary>
    ''' Hit-tests every item on every move and repaints the whole control, so the box shades follow
    ''' the pointer.
    ''' </summary>
    Private Sub ITimeline_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        For Each Item In Me.Items
            Item.HoveredElement = Item.ElementFromPoint(e.Location)
        Next

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Clears every hover state, so no box stays highlighted once the pointer has left.
    ''' </summary>
    Private Sub ITimeline_MouseLeave(sender As Object, e As System.EventArgs) Handles Me.MouseLeave
        For Each Item In Me.Items
            Item.HoveredElement = ITimelineItemElements._none
        Next

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Each item records which of its elements is under the press. Any hit is passed to
    ''' TranslateSwitch, which only acts in on-demand translation mode while Ctrl is held.
    ''' </summary>
    Private Sub ITimeline_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        For Each Item In Me.Items
            Item.PressedElement = Item.ElementFromPoint(e.Location)

            If Item.PressedElement <> ITimelineItemElements._none Then
                ' Translation Mode
                TranslateSwitch(Item, Item.PressedElement)
            End If
        Next

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Only workflow mode acts on release. Pressed states are cleared first, so the boxes repaint
    ''' unpressed, and then each item whose box is under the pointer is processed. In timeline mode
    ''' PressedElement stays set until the next press.
    ''' </summary>
    Private Sub ITimeline_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        'First reset all mouse listener and check for interaction
        If Me.iDisplayType = DisplayTypes.workflow Then
            For Each Item In Me.Items
                'Reset all pressed elements
                Item.PressedElement = ITimelineItemElements._none
            Next

            For Each Item In Me.Items
                'See if this is pressed on a button
                If Item.ElementFromPoint(e.Location) = ITimelineItemElements.Button Then
                    'Here were take action. We assume this control is used as a workflow indicator and process-management system.

                    ProcessItem(Item)
                End If
            Next

            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' A single cancel flag is shared by every event raised in one call, so once a handler sets it,
    ''' it stays set for the rest of that call. Items are matched by Key, so with duplicate keys the
    ''' first item carrying the key acts as the target.
    ''' </summary>
    Private Sub ProcessItem(ItemToProcess As ITimelineItem)
        Dim cancel As Boolean = False

        If ItemToProcess.Processed = False Then
            'The user wants to Lock a item. Which means all previous must be locked already.

            Select Case Me.WorkflowLockBehavior
                Case WorkflowBehaviors.Independent
                    'Check if somebody want's to cancel this
                    RaiseEvent OnItemLock(ItemToProcess, cancel)
                    If cancel = False Then
                        ItemToProcess.Processed = True
                    End If

                ' Walks the list from the top, locking each unprocessed item before the target and
                ' then the target; items after it are not touched. With A processed and B and C
                ' pending, clicking C raises OnItemLock for B and then for C, and a cancel on B
                ' returns without locking C.
                Case WorkflowBehaviors.KeepQueue
                    'Check if all previous things need to be processed

                    For Each Item In Me.Items
                        If Item.Key <> ItemToProcess.Key Then
                            If Item.Processed = False Then
                                'We have to lock this independent if not cancelled
                                RaiseEvent OnItemLock(Item, cancel)
                                If cancel = False Then
                                    Item.Processed = True
                                Else
                                    Exit Sub
                                End If
                            End If
                        Else
                            'Now we achieved the searched item. Stop the search
                            RaiseEvent OnItemLock(Item, cancel)
                            If cancel = False Then
                                Item.Processed = True
                            End If

                            Exit For
                        End If
                    Next

            End Select
        Else
            Select Case Me.WorkflowUnlockBehavior
                Case WorkflowBehaviors.Independent
                    'Check if somebody want's to cancel this
                    RaiseEvent OnItemUnlock(ItemToProcess, cancel)
                    If cancel = False Then
                        ItemToProcess.Processed = False
                    End If

                ' From the target to the end of the list, each item raises OnItemUnlock, whether
                ' it is processed or not, and is unlocked. With A, B and C processed, clicking B
                ' unlocks B and then C; a cancel on C stops there, leaving B unlocked and C
                ' processed.
                Case WorkflowBehaviors.KeepQueue
                    'Unlock this item and all following ones

                    Dim StartProcessing As Boolean = False
                    For Each Item In Me.Items
                        If Item.Key = ItemToProcess.Key Then
                            StartProcessing = True
                        End If

                        If StartProcessing Then
                            RaiseEvent OnItemUnlock(Item, cancel)

                            If cancel = False Then
                                Item.Processed = False
                            Else
                                Exit For
                            End If
                        End If
                    Next

            End Select
        End If
    End Sub

#Region "Translation"

    ''' <summary>
    ''' When False, Translate changes nothing and a Ctrl+click only shows a message.
    ''' </summary>
    Private _AutoTranslate As Boolean = True
    ''' <summary>Indicates wether the autotranslate function is enabled or disabled</summary>
    Public Property AutoTranslate As Boolean
        Get
            Return Me._AutoTranslate
        End Get
        Set(value As Boolean)
            Me._AutoTranslate = value
        End Set
    End Property

    ''' <summary>
    ''' Keyed "Label_" or "Text_" plus the item Key, and holding the first value seen, so a later
    ''' translation always starts from the untranslated text rather than from an earlier
    ''' translation. Items sharing a Key share entries.
    ''' </summary>
    Private OriginValues As New SortedList(Of String, String)

    'Translation Process
    ''' <summary>clears all saved names on dispose</summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Me.OriginValues.Clear()
    End Sub

    ''' <summary>Function that is used to translate the loaded values from Translation.vb, if no language is set or the currect language isn't available an original value will be used</summary>
    Private Sub Translate() Implements ITranslatable.Translate

        Try

            ' Items with an empty Key are skipped, since their IDs would all collide.
            If Not Me.DesignMode And Me.AutoTranslate Then
                For Each Step1 In Me.Items
                    'Get values for each "Step"
                    If Step1.Key.Length > 0 Then
                        '- Label
                        'create ID
                        Dim oID As String = "Label_" & Step1.Key
                        'save original values to a sorted list, so it always can be restored
                        If Not OriginValues.ContainsKey(oID) Then Me.OriginValues.Add(oID, Step1.Label)
                        'set new translated value
                        Step1.Label = LoadObject(TypeExtensions.IxlezaLocation(Me), oID, OriginValues(oID))
                        '- Text
                        oID = "Text_" & Step1.Key
                        If Not OriginValues.ContainsKey(oID) Then Me.OriginValues.Add(oID, Step1.Text)
                        Step1.Text = LoadObject(TypeExtensions.IxlezaLocation(Me), oID, OriginValues(oID))
                    End If
                Next
            End If

            ' The repaint also runs when translation is skipped; any exception in the loop is
            ' swallowed and the remaining items keep their current text.
            Me.Invalidate()
        Catch ex As Exception
            'HINT: If mouse is on item in design mode at start the translate function generates an error message, here a catch
        End Try


    End Sub

    ''' <summary>
    ''' Editing works only in TranslatorMode._TranslateOnDemand with Control as the only modifier held; Ctrl+Shift
    ''' does not count. Only Label and Description can be edited.
    ''' </summary>
    Private Sub TranslateSwitch(s As ITimelineItem, Element As ITimelineItemElements)

        ' The dialog opens only in on-demand mode with AutoTranslate on; Label maps to the
        ' "Label_" ID and Description to the "Text_" ID, the same IDs Translate uses.
        If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
            If Me.AutoTranslate Then
                'translate all elements
                If ModifierKeys = System.Windows.Forms.Keys.Control Then
                    'Open TranslatorDialog here
                    Dim id As String = ""
                    Dim value As String = ""
                    Select Case Element
                        Case ITimelineItemElements.Label
                            id = "Label_" & s.Key
                            value = s.Label
                        Case ITimelineItemElements.Description
                            id = "Text_" & s.Key
                            value = s.Text
                        Case Else
                            ' Any other element, such as the box, only shows this message and
                            ' changes nothing.
                            MsgBox("Can't edit this element.")
                            Exit Sub
                    End Select

                    Using TranslationDialog As New frmTranslator(Me, id, value)
                        If TranslationDialog.ShowDialog = DialogResult.OK Then
                            ' If the dialog is not confirmed, value keeps the current text, so the
                            ' write-back below leaves the item as it was.
                            value = LoadObjectOnDemand(TypeExtensions.IxlezaLocation(Me), id, value, ActiveLanguage, True)
                        End If
                    End Using

                    'Reset value
                    Select Case Element
                        Case ITimelineItemElements.Label
                            s.Label = value
                        Case ITimelineItemElements.Description
                            s.Text = value
                    End Select

                    Me.Invalidate()
                End If
            Else
                'translate nothing here because you could use this element as custom element (e.g. LabelMaker)
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left And ModifierKeys = System.Windows.Forms.Keys.Control Then MsgBox("Dynamic control. Can't be translated outside a code.")
            End If
        End If

    End Sub

    Private Sub Me_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        ' A disabled WinForms control gets no mouse input, so in on-demand mode the control is
        ' re-enabled on each layout to keep Ctrl+click translation reachable.
        If Translator.EnableTranslationMode = Ixleza.ERP.Culture.Translation.Translator.TranslatorMode._TranslateOnDemand Then Me.Enabled = True
    End Sub

#End Region

End Class

''' <summary>
''' Opens the modal timeline dialog for the Items property in the designer. The designer is told a
''' change is starting before the dialog opens, but only told it finished when the dialog returns
''' OK. The same value is always returned, so any edit has to be made on the ITimeline instance the
''' dialog receives. Without an editor service nothing happens.
''' </summary>
Public Class ITimelineEditor
    Inherits UITypeEditor

    Public Overrides Function EditValue(context As System.ComponentModel.ITypeDescriptorContext, provider As System.IServiceProvider, value As Object) As Object
        Dim EditorService As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If Not EditorService Is Nothing Then
            'Notify the designer the control is changing
            context.OnComponentChanging()

            Using TimelineEditor As New ITimeLineUIEditor(DirectCast(context.Instance, ITimeline))
                'Show the dialog and if result is OK, update the code and the designer
                If TimelineEditor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    context.OnComponentChanged()
                    DirectCast(context.Instance, ITimeline).Refresh()
                End If
            End Using
        End If

        Return value
    End Function

    Public Overrides Function GetEditStyle(context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Modal style makes the property grid show an ellipsis button that calls EditValue.
        Return UITypeEditorEditStyle.Modal
    End Function
End Class

''' <summary>
''' Shows the Items list in the property grid as a short count instead of a nested list.
''' </summary>
Public Class ITimelineConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertTo(context As System.ComponentModel.ITypeDescriptorContext, destinationType As System.Type) As Boolean
        If destinationType Is GetType(List(Of ITimelineItem)) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function ConvertTo(context As System.ComponentModel.ITypeDescriptorContext, culture As System.Globalization.CultureInfo, value As Object, destinationType As System.Type) As Object
        ' The list itself is returned when the list type is asked for, and the summary string for
        ' any other destinationType. A failed cast is rethrown as InvalidCastException.
        Dim collection As List(Of ITimelineItem) = CType(value, List(Of ITimelineItem))
        If destinationType Is GetType(List(Of ITimelineItem)) Then
            Return collection
        End If

        Try
            Dim cellText As String = ""
            ' For three items the cell reads "[total 3 items]"; an empty list reads "(no items
            ' found)".
            If collection.Count = 0 Then
                cellText = "(no items found)"
            Else
                cellText &= "[total " & collection.Count & " items]"
            End If

            Return cellText
        Catch ex As Exception
            Throw New System.InvalidCastException(CStr(value))
        End Try

    End Function

    Public Overloads Overrides Function GetPropertiesSupported(context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' With no properties reported, the grid cannot expand the list, so items are only edited
        ' through the modal editor.
        Return False
    End Function
End Class
