' Draws a customer credit panel with a title, two credit figures each compared with a debt figure
' as a percentage and a coloured gauge, an optional rating, a warning icon when the credit is
' exceeded, and three totals pinned to the bottom edge. Figures arrive either directly through
' Init or from a BackgroundWorker that raises GetData off the UI thread. IDCustomer, Loading and
' ReloadPending coordinate that worker with painting. The row rectangles computed by the read-only
' properties serve both the Paint handler and the Ctrl+click handler, so each label is hit-tested
' exactly where it is drawn. The translation region keeps the first non-empty text of every label,
' then on Translate either restores those texts or loads or saves them by key, and three nested
' item classes each draw one kind of row.
Imports Ixleza.ERP.Culture.Translation.Translator
Imports Ixleza.ERP.Culture.Translation
Imports System.ComponentModel
Partial Public Class ICustomerCreditInfo
    Inherits Control
    Implements ITranslatable

#Region "Translation"
    ''' <summary>
    ''' When False, Translate and the TextChanged capture do nothing, and a Ctrl+click in on-demand
    ''' mode only shows a message instead of opening the translator dialog.
    ''' </summary>
    Public Property AutoTranslate As Boolean = True
    ''' <summary>
    ''' Set by Translate before it changes any text, so from then on the TextChanged handler stops
    ''' capturing origins and translated texts never replace them.
    ''' </summary>
    Private Property Translated As Boolean = False
    ''' <summary>
    ''' Each origin field holds the first non-empty value its label had before Translate ran. These
    ''' are the source texts handed to the translator dialog and the values restored when the active
    ''' language is the basic one.
    ''' </summary>
    Private Property OriginValueText As String = ""
    Private Property OriginValueTextCreditBefore As String = ""
    Private Property OriginValueTextDebtsNonOverdue As String = ""
    Private Property OriginValueTextCreditAfter As String = ""
    Private Property OriginValueTextDebtsOverdue As String = ""
    Private Property OriginValueTextRating As String = ""
    Private Property OriginValueTextWarning As String = ""
    Private Property OriginValueTextSummaryDeliveryNotes As String = ""
    Private Property OriginValueTextSummaryInvoices As String = ""
    Private Property OriginValueTextSummary As String = ""
    Public Sub Translate() Implements ITranslatable.Translate
        ' This must come before the assignments below, because setting Text raises TextChanged and
        ' the flag keeps that handler from storing translated text as an origin.
        Translated = True
        ' In the designer only the flag is set and no label changes.
        If Not DesignMode And AutoTranslate Then
            ' Basic language: the stored origins are put back as they are, so a label whose origin
            ' was never captured ends up as an empty string.
            If BasicLanguage = ActiveLanguage Then
                Text = OriginValueText
                TextCreditBefore = OriginValueTextCreditBefore
                TextDebtsNonOverdue = OriginValueTextDebtsNonOverdue
                TextCreditAfter = OriginValueTextCreditAfter
                TextDebtsOverdue = OriginValueTextDebtsOverdue
                TextRating = OriginValueTextRating
                TextWarning = OriginValueTextWarning
                TextSummaryDeliveryNotes = OriginValueTextSummaryDeliveryNotes
                TextSummaryInvoices = OriginValueTextSummaryInvoices
                TextSummary = OriginValueTextSummary
            Else
                ' The four reading modes load each label by key from this control's
                ' IxlezaLocation. ModificationSave stores the current texts under the same keys,
                ' so the key names must stay identical in both lists and in MouseDown.
                Select Case EnableTranslationMode
                    ' A translation mode matched by neither Case leaves all ten labels unchanged.
                    Case TranslatorMode._Translate, TranslatorMode._ShowUntranslated, TranslatorMode._TranslateOnDemand, TranslatorMode._ShowTranslated
                        Text = LoadObject(Me.IxlezaLocation, "Text", Text)
                        TextCreditBefore = LoadObject(Me.IxlezaLocation, "TextCreditBefore", TextCreditBefore)
                        TextDebtsNonOverdue = LoadObject(Me.IxlezaLocation, "TextDebtsNonOverdue", TextDebtsNonOverdue)
                        TextCreditAfter = LoadObject(Me.IxlezaLocation, "TextCreditAfter", TextCreditAfter)
                        TextDebtsOverdue = LoadObject(Me.IxlezaLocation, "TextDebtsOverdue", TextDebtsOverdue)
                        TextRating = LoadObject(Me.IxlezaLocation, "TextRating", TextRating)
                        TextWarning = LoadObject(Me.IxlezaLocation, "TextWarning", TextWarning)
                        TextSummaryDeliveryNotes = LoadObject(Me.IxlezaLocation, "TextSummaryDeliveryNotes", TextSummaryDeliveryNotes)
                        TextSummaryInvoices = LoadObject(Me.IxlezaLocation, "TextSummaryInvoices", TextSummaryInvoices)
                        TextSummary = LoadObject(Me.IxlezaLocation, "TextSummary", TextSummary)
                    ' Write mode stores the labels' current texts under the same ten keys and
                    ' changes no label.
                    Case TranslatorMode._WriteUntranslated
                        SaveObject(Me.IxlezaLocation, "Text", Text)
                        SaveObject(Me.IxlezaLocation, "TextCreditBefore", TextCreditBefore)
                        SaveObject(Me.IxlezaLocation, "TextDebtsNonOverdue", TextDebtsNonOverdue)
                        SaveObject(Me.IxlezaLocation, "TextCreditAfter", TextCreditAfter)
                        SaveObject(Me.IxlezaLocation, "TextDebtsOverdue", TextDebtsOverdue)
                        SaveObject(Me.IxlezaLocation, "TextRating", TextRating)
                        SaveObject(Me.IxlezaLocation, "TextWarning", TextWarning)
                        SaveObject(Me.IxlezaLocation, "TextSummaryDeliveryNotes", TextSummaryDeliveryNotes)
                        SaveObject(Me.IxlezaLocation, "TextSummaryInvoices", TextSummaryInvoices)
                        SaveObject(Me.IxlezaLocation, "TextSummary", TextSummary)
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the Text setter raises this event; the other nine labels are plain auto-properties, so
    ''' their origins are captured only when Text changes after they were set. Each origin is taken
    ''' once: if Text goes from "A" to "B" before Translate, the origin stays "A".
    ''' </summary>
    Private Sub Me_TextChanged() Handles Me.TextChanged
        If Not DesignMode And AutoTranslate And Translated = False Then
            If OriginValueText.Length = 0 And Text.Length > 0 Then OriginValueText = Text
            If OriginValueTextCreditBefore.Length = 0 And TextCreditBefore.Length > 0 Then OriginValueTextCreditBefore = TextCreditBefore
            If OriginValueTextDebtsNonOverdue.Length = 0 And TextDebtsNonOverdue.Length > 0 Then OriginValueTextDebtsNonOverdue = TextDebtsNonOverdue
            If OriginValueTextCreditAfter.Length = 0 And TextCreditAfter.Length > 0 Then OriginValueTextCreditAfter = TextCreditAfter
            If OriginValueTextDebtsOverdue.Length = 0 And TextDebtsOverdue.Length > 0 Then OriginValueTextDebtsOverdue = TextDebtsOverdue
            If OriginValueTextRating.Length = 0 And TextRating.Length > 0 Then OriginValueTextRating = TextRating
            If OriginValueTextWarning.Length = 0 And TextWarning.Length > 0 Then OriginValueTextWarning = TextWarning
            If OriginValueTextSummaryDeliveryNotes.Length = 0 And TextSummaryDeliveryNotes.Length > 0 Then OriginValueTextSummaryDeliveryNotes = TextSummaryDeliveryNotes
            If OriginValueTextSummaryInvoices.Length = 0 And TextSummaryInvoices.Length > 0 Then OriginValueTextSummaryInvoices = TextSummaryInvoices
            If OriginValueTextSummary.Length = 0 And TextSummary.Length > 0 Then OriginValueTextSummary = TextSummary
        End If
    End Sub
    ''' <summary>
    ''' The row rectangles are tested one after another rather than as alternatives, so on a control
    ''' short enough for the bottom-anchored rows to overlap the top rows, one click can open
    ''' several dialogs in turn.
    ''' </summary>
    Private Sub ILabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If EnableTranslationMode = TranslatorMode._TranslateOnDemand Then
            If AutoTranslate Then
                ' ModifierKeys must equal Control exactly, so a Ctrl+Shift click is ignored.
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    If rText.Contains(e.Location) Then
                        ' The dialog gets the origin text, not the current one. After OK the label
                        ' is reloaded for ActiveLanguage under the same key that Translate uses,
                        ' and Cancel leaves it unchanged.
                        Using m As New frmTranslator(Me, "Text", OriginValueText)
                            If m.ShowDialog = Windows.Forms.DialogResult.OK Then Me.Text = LoadObjectOnDemand(Me.IxlezaLocation, "Text", OriginValueText, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueCreditBefore.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextCreditBefore", OriginValueTextCreditBefore)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextCreditBefore = LoadObjectOnDemand(Me.IxlezaLocation, "TextCreditBefore", OriginValueTextCreditBefore, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueDebtsNonOverdue.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextDebtsNonOverdue", OriginValueTextDebtsNonOverdue)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextDebtsNonOverdue = LoadObjectOnDemand(Me.IxlezaLocation, "TextDebtsNonOverdue", OriginValueTextDebtsNonOverdue, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueCreditAfter.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextCreditAfter", OriginValueTextCreditAfter)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextCreditAfter = LoadObjectOnDemand(Me.IxlezaLocation, "TextCreditAfter", OriginValueTextCreditAfter, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueDebtsOverdue.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextDebtsOverdue", OriginValueTextDebtsOverdue)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextDebtsOverdue = LoadObjectOnDemand(Me.IxlezaLocation, "TextDebtsOverdue", OriginValueTextDebtsOverdue, ActiveLanguage, True)
                        End Using
                    End If
                    ' The rating and bottom rows are hit-tested even when Paint drew nothing
                    ' there, for example when the rating is empty or no data has loaded.
                    If rValueRating.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextRating", OriginValueTextRating)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextRating = LoadObjectOnDemand(Me.IxlezaLocation, "TextRating", OriginValueTextRating, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueWarning.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextWarning", OriginValueTextWarning)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextWarning = LoadObjectOnDemand(Me.IxlezaLocation, "TextWarning", OriginValueTextWarning, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueSummaryDeliveryNotes.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextSummaryDeliveryNotes", OriginValueTextSummaryDeliveryNotes)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextSummaryDeliveryNotes = LoadObjectOnDemand(Me.IxlezaLocation, "TextSummaryDeliveryNotes", OriginValueTextSummaryDeliveryNotes, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueSummaryInvoices.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextSummaryInvoices", OriginValueTextSummaryInvoices)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextSummaryInvoices = LoadObjectOnDemand(Me.IxlezaLocation, "TextSummaryInvoices", OriginValueTextSummaryInvoices, ActiveLanguage, True)
                        End Using
                    End If
                    If rValueSummary.Contains(e.Location) Then
                        Using o As New frmTranslator(Me, "TextSummary", OriginValueTextSummary)
                            If o.ShowDialog = Windows.Forms.DialogResult.OK Then Me.TextSummary = LoadObjectOnDemand(Me.IxlezaLocation, "TextSummary", OriginValueTextSummary, ActiveLanguage, True)
                        End Using
                    End If
                End If
            Else
                ' This branch is reached only with AutoTranslate off, where the labels are taken
                ' to be set from code.
                If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control Then MsgBox("Dynamic control. Can't be translated outside a code.")
            End If
        End If
    End Sub
    ''' <summary>
    ''' In on-demand mode the control is forced enabled on every layout pass, since a disabled
    ''' control receives no mouse clicks and the MouseDown handler could not open the translator.
    ''' </summary>
    Private Sub Me_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        If EnableTranslationMode = TranslatorMode._TranslateOnDemand Then
            Me.Enabled = True
        End If
    End Sub
#End Region

#Region "New"
    Sub New()
        ' UserPaint, AllPaintingInWmPaint and OptimizedDoubleBuffer let the Paint handler draw the
        ' whole panel into a back buffer on each Invalidate. SupportsTransparentBackColor allows a
        ' transparent base BackColor behind the panel.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
#End Region

#Region "Data"
    ''' <summary>
    ''' Becomes Nothing after a failed background load, and Paint then draws only the frame and the
    ''' title.
    ''' </summary>
    Private Data As New ICustomerCreditInfoData
    ''' <summary>
    ''' The value -1 means no customer, so Paint draws the frame and title only. DoWork reads this
    ''' field from the worker thread.
    ''' </summary>
    Private IDCustomer As Integer = -1
    ''' <summary>
    ''' True from a load request until its final result arrives; while set and no worker is running,
    ''' Paint shows a loading message instead of figures.
    ''' </summary>
    Private Loading As Boolean = False
    ''' <summary>
    ''' Set when InitAsync is called while the worker runs. Any number of such calls queue only one
    ''' extra run.
    ''' </summary>
    Private ReloadPending As Boolean = False
    ''' <summary>
    ''' Synchronous path for callers that already hold the data. It does not stop a running worker,
    ''' whose completion later replaces Data and clears Loading.
    ''' </summary>
    Public Sub Init(IDCustomer As Integer, Data As ICustomerCreditInfoData)
        Loading = True
        Me.Invalidate()

        Me.IDCustomer = IDCustomer
        Me.Data = Data

        Loading = False
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Raised from DoWork on a worker thread, so handlers must not touch controls. Data starts as a
    ''' new empty object that a handler fills or replaces through ByRef, and an exception from a
    ''' handler reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Public Event GetData(IDCustomer As Integer, ByRef Data As ICustomerCreditInfoData)
    Private WithEvents BG As New BackgroundWorker
    Private Sub Me_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        BG.Dispose()
    End Sub
    ''' <summary>
    ''' While a load is already running, this call stores IDCustomer, sets Loading and queues one
    ''' more run after the current one.
    ''' </summary>
    Public Sub InitAsync(IDCustomer As Integer)
        ' Example: InitAsync(5) starts a run; InitAsync(7) and InitAsync(9) while it is busy only
        ' overwrite IDCustomer and set the flag, so the single rerun loads customer 9 and the
        ' result for 5 is thrown away.
        Loading = True
        Me.Invalidate()

        Me.IDCustomer = IDCustomer

        If Not BG.IsBusy Then
            BG.RunWorkerAsync()
        Else
            ReloadPending = True
        End If

    End Sub
    ''' <summary>
    ''' IDCustomer is read at the moment GetData is raised, so a later InitAsync call cannot change
    ''' the ID of a run that has already started.
    ''' </summary>
    Private Sub BG_DoWork(sender As Object, e As DoWorkEventArgs) Handles BG.DoWork
        Dim Data As New ICustomerCreditInfoData
        RaiseEvent GetData(IDCustomer, Data)
        e.Result = Data
    End Sub

    Private Sub BG_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BG.RunWorkerCompleted

        ' A queued reload discards this run's result or error and restarts with the latest
        ' IDCustomer while Loading stays true. IsBusy is already false inside this handler, so
        ' RunWorkerAsync is accepted here.
        If ReloadPending Then
            ReloadPending = False
            BG.RunWorkerAsync()
            Exit Sub
        End If

        ' On failure the message is shown and Data cleared, so Paint skips every figure row.
        If e.Error IsNot Nothing Then
            Me.Data = Nothing
            MsgBox(e.Error.Message)
        Else
            ' The Object result is converted implicitly back to ICustomerCreditInfoData.
            Me.Data = e.Result
        End If

        ' Loading is cleared only here, after the last queued run has finished.
        Loading = False
        Me.Invalidate()

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Shadows the base Text so a new title repaints at once; the base setter still raises
    ''' TextChanged, which feeds the origin capture.
    ''' </summary>
    Public Overloads Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Default label texts. Setting these does not invalidate, so a new value appears at the next
    ''' repaint.
    ''' </summary>
    Public Property TextCreditBefore As String = "Před splatností"
    Public Property TextDebtsNonOverdue As String = "Vyčerpáno"
    Public Property TextCreditAfter As String = "Po splatnosti"
    Public Property TextDebtsOverdue As String = "Vyčerpáno"
    Public Property TextRating As String = "Rating"
    Public Property TextWarning As String = "Překročení kreditu"
    Public Property TextSummaryDeliveryNotes As String = "Nevyúčtované"
    Public Property TextSummaryInvoices As String = "Vyúčtované"
    Public Property TextSummary As String = "Pohledávky celkem"

    ''' <summary>
    ''' Fill colour of the framed panel, kept apart from the base BackColor.
    ''' </summary>
    Private iBackColor As Color = Color.FromArgb(230, 230, 230)
    ''' <summary>
    ''' Exposes the base BackColor, which stays visible in the OuterPadding margin because Paint
    ''' fills only the rectangle inside OuterPadding.
    ''' </summary>
    Public Overloads Property BackColorContainer As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Shadows BackColor so that setting it changes the panel fill rather than the margin.
    ''' </summary>
    Public Overloads Property BackColor As Color
        Get
            Return iBackColor
        End Get
        Set(value As Color)
            iBackColor = value
            Me.Invalidate()
        End Set
    End Property

    Private iBorderColor As Color = Color.FromArgb(190, 190, 190)
    Public Property BorderColor As Color
        Get
            Return iBorderColor
        End Get
        Set(value As Color)
            iBorderColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer. The getter sums InnerPadding and OuterPadding per side, for
    ''' example inner 5 and outer 3 give 8 on the left, and every row rectangle uses this sum. The
    ''' setter writes the base Padding, which the getter never reads.
    ''' </summary>
    <Browsable(False), System.ComponentModel.DesignerSerializationVisibility((System.ComponentModel.DesignerSerializationVisibility.Hidden)), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Overloads Property Padding As Padding
        Get
            Return New Padding(InnerPadding.Left + OuterPadding.Left, InnerPadding.Top + OuterPadding.Top, InnerPadding.Right + OuterPadding.Right, InnerPadding.Bottom + OuterPadding.Bottom)
        End Get
        Set(value As Padding)
            MyBase.Padding = value
        End Set

    End Property

    ''' <summary>
    ''' Space between the frame and the rows.
    ''' </summary>
    Private iInnerPadding As New Padding(0)
    Public Property InnerPadding As Padding
        Get
            Return iInnerPadding
        End Get
        Set(value As Padding)
            iInnerPadding = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Margin between the control edge and the frame drawn by Paint.
    ''' </summary>
    Private iOuterPadding As New Padding(0)
    Public Property OuterPadding As Padding
        Get
            Return iOuterPadding
        End Get
        Set(value As Padding)
            iOuterPadding = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Title row, 20 pixels high, at the top-left of the combined padding. Every row spans the full
    ''' width between the left and right padding.
    ''' </summary>
    Private ReadOnly Property rText As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, Me.Padding.Top, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property

    ''' <summary>
    ''' Top rows stack downward from the title. With zero padding: title 0, credit before 25, debts
    ''' 45, gauge 70 (5 high), credit after 80, overdue debts 105, gauge 130, rating 150, warning
    ''' from 175.
    ''' </summary>
    Public ReadOnly Property rValueCreditBefore As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rText.Y + rText.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Public ReadOnly Property rValueDebtsNonOverdue As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueCreditBefore.Y + rValueCreditBefore.Height, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Public ReadOnly Property rValueCreditBeforeGauge As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueDebtsNonOverdue.Y + rValueDebtsNonOverdue.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, 5)
        End Get
    End Property
    Public ReadOnly Property rValueCreditAfter As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueCreditBeforeGauge.Y + rValueCreditBeforeGauge.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Public ReadOnly Property rValueDebtsOverdue As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueCreditAfter.Y + rValueCreditAfter.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Public ReadOnly Property rValueCreditAfterGauge As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueDebtsOverdue.Y + rValueDebtsOverdue.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, 5)
        End Get
    End Property

    ''' <summary>
    ''' An extra 15-pixel gap separates the rating from the second gauge.
    ''' </summary>
    Public ReadOnly Property rValueRating As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueCreditAfterGauge.Y + rValueCreditAfterGauge.Height + 15, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    ''' <summary>
    ''' The warning area fills the gap between the rating row and the bottom-anchored rows. With
    ''' zero padding and a height of 300 it runs from 175 down to 240, giving 65 pixels; on a
    ''' shorter control this height reaches zero or below.
    ''' </summary>
    Public ReadOnly Property rValueWarning As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueRating.Y + rValueRating.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, rValueSummaryDeliveryNotes.Y - (rValueRating.Y + rValueRating.Height + 5))
        End Get
    End Property

    ''' <summary>
    ''' Bottom rows stack upward from the lower padding in 20-pixel steps. At a height of 300 with
    ''' zero padding, the summary row is at 280, invoices at 260 and delivery notes at 240.
    ''' </summary>
    Private ReadOnly Property rValueSummaryDeliveryNotes As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueSummaryInvoices.Y - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Private ReadOnly Property rValueSummaryInvoices As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, rValueSummary.Y - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Public ReadOnly Property rValueSummary As System.Drawing.Rectangle
        Get
            Return New System.Drawing.Rectangle(Me.Padding.Left, Me.Height - Me.Padding.Bottom - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property

    ''' <summary>
    ''' Paint draws the frame, then the title, then either nothing more, a loading message, or the
    ''' figure rows, depending on IDCustomer, Loading and Data.
    ''' </summary>
    Private Sub ICustomerOverview_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' While the worker runs, even the frame and the fill are skipped.
            If BG.IsBusy Then Exit Sub

            ' Panel rectangle inside OuterPadding, used for both the fill and the frame.
            Dim r As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.OuterPadding.Left, Me.OuterPadding.Top, Me.Width - Me.OuterPadding.Left - Me.OuterPadding.Right, Me.Height - Me.OuterPadding.Top - Me.OuterPadding.Bottom)

            'Pozadí
            Using b As New SolidBrush(Me.iBackColor)
                e.Graphics.FillRectangle(b, r)
            End Using

            'Ohraničení
            Using p As New Pen(Me.iBorderColor, 1)
                e.Graphics.DrawRectangle(p, r)
            End Using

            Dim Style As FontStyle = FontStyle.Regular
            Dim Flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis

            'Název
            Using f As New System.Drawing.Font("Calibri", 10, Style, GraphicsUnit.Point)
                TextRenderer.DrawText(e.Graphics, Me.Text, f, Me.rText, Color.Black, Flags)
            End Using

            ' No customer has been assigned, so only the title is shown.
            If IDCustomer = -1 Then
                Exit Sub
            Else
                If Loading Then
                    ' The message area runs from below the title down to the bottom padding.
                    Dim rLoading As New Rectangle(Me.rText.X, Me.rText.Y + Me.rText.Height, Me.rText.Width, Me.Height - (Me.rText.Y + Me.rText.Height) - Me.Padding.Bottom)
                    Style = FontStyle.Regular
                    Flags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                    Using f As New System.Drawing.Font("Calibri", 9, Style, GraphicsUnit.Point)
                        TextRenderer.DrawText(e.Graphics, "Loading data...", f, rLoading, Color.DimGray, Flags)
                    End Using
                Else
                    ' Data is Nothing after a failed load, which leaves only the frame and the
                    ' title.
                    If Data IsNot Nothing Then

                        Style = FontStyle.Regular
                        Flags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueCreditBefore)
                            With c
                                .Bold = True
                                ' Whole-number format with digits grouped in threes by spaces.
                                .Value = Format(Me.Data.CreditBeforeDueDate, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextCreditBefore
                                .Paint(e)
                            End With
                        End Using
                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueDebtsNonOverdue)
                            With c
                                Dim pct As Double = 0
                                ' The guard keeps pct at 0 when the credit is zero or negative.
                                ' Example: credit 200000 and debts 50000 give 100 / 200000 * 50000
                                ' = 25, shown as "(25%)"; debts above the credit give more than
                                ' 100.
                                If Me.Data.CreditBeforeDueDate > 0 Then
                                    pct = 100 / Me.Data.CreditBeforeDueDate * Me.Data.DebtsTotal
                                End If

                                .Value = "(" & Format(pct, "#0") & "%) " & Format(Me.Data.DebtsTotal, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextDebtsNonOverdue
                                .Bold = False
                                .Paint(e)
                            End With
                        End Using
                        ' The gauge compares the same pair of figures as the percentage on the row
                        ' above.
                        Using c As New ICustomerCreditInfo.OverviewItemGauge(Me.rValueCreditBeforeGauge)
                            With c
                                .ValueMax = Me.Data.CreditBeforeDueDate
                                .Value = Me.Data.DebtsTotal
                                .Paint(e)
                            End With
                        End Using


                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueCreditAfter)
                            With c
                                .Bold = True
                                .Value = Format(Me.Data.CreditAfterDueDate, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextCreditAfter
                                .Paint(e)
                            End With
                        End Using
                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueDebtsOverdue)
                            With c
                                Dim pct As Double = 0
                                ' Overdue debts are measured against the after-due-date credit
                                ' under the same guard.
                                If Me.Data.CreditAfterDueDate > 0 Then
                                    pct = 100 / Me.Data.CreditAfterDueDate * Me.Data.DebtsOverdue
                                End If

                                .Value = "(" & Format(pct, "#0") & "%) " & Format(Me.Data.DebtsOverdue, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextDebtsOverdue
                                .Bold = False
                                .Paint(e)
                            End With
                        End Using
                        Using c As New ICustomerCreditInfo.OverviewItemGauge(Me.rValueCreditAfterGauge)
                            With c
                                .ValueMax = Me.Data.CreditAfterDueDate
                                .Value = Me.Data.DebtsOverdue
                                .Paint(e)
                            End With
                        End Using

                        ' The rating row appears only for non-empty text, with an empty currency
                        ' column.
                        If Me.Data.Rating.Length > 0 Then
                            Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueRating)
                                With c
                                    .Value = Me.Data.Rating
                                    .Currency = ""
                                    .Text = Me.TextRating
                                    .Bold = True
                                    .Paint(e)
                                End With
                            End Using
                        End If

                        ' Drawn only when the data marks the credit as exceeded.
                        If Me.Data.Overloaded Then
                            Using f As New System.Drawing.Font("Calibri", 10, Style, GraphicsUnit.Point)
                                Using img As System.Drawing.Bitmap = My.Resources.Warning_32
                                    ' The icon sits 5 pixels from the left and is centred
                                    ' vertically in the warning area; the division by 2 is rounded
                                    ' to whole pixels.
                                    Dim p As New Point(Me.rValueWarning.X + 5, Me.rValueWarning.Y + (Me.rValueWarning.Height - img.Height) / 2)
                                    e.Graphics.DrawImageUnscaled(img, p)
                                    ' The warning text starts 40 pixels right of the icon and 15
                                    ' pixels below its top, and is 40 pixels narrower than the
                                    ' warning area.
                                    Dim rw As New Rectangle(p.X + 40, p.Y + 15, Me.rValueWarning.Width - 40, 20)

                                    Style = FontStyle.Regular
                                    Flags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                                    TextRenderer.DrawText(e.Graphics, Me.TextWarning, f, rw, Color.Crimson, Flags)
                                End Using
                            End Using
                        End If

                        ' The three bottom rows show the amounts for delivery notes and invoices,
                        ' then DebtsTotal again as the bold total.
                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueSummaryDeliveryNotes)
                            With c
                                .Value = Format(Me.Data.DebtsTotalAtDeliveryNote, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextSummaryDeliveryNotes
                                .Bold = False
                                .Paint(e)
                            End With
                        End Using

                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueSummaryInvoices)
                            With c
                                .Value = Format(Me.Data.DebtsTotalAtInvoice, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextSummaryInvoices
                                .Bold = False
                                .Paint(e)
                            End With
                        End Using
                        Using c As New ICustomerCreditInfo.OverviewItemText(Me.rValueSummary)
                            With c
                                .Value = Format(Me.Data.DebtsTotal, "# ### ##0")
                                .Currency = Me.Data.Currency
                                .Text = Me.TextSummary
                                .Bold = True
                                .Paint(e)
                            End With
                        End Using
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any drawing exception stops the remaining rows and shows its message, which happens
            ' on each repaint that fails.
            MsgBox(ex.Message.ToString)
        End Try

    End Sub
#End Region

#Region "Class Overview Item"
    ''' <summary>
    ''' Row with a 20-pixel image column, a right-aligned value and a 30-pixel currency column,
    ''' without a label. Unlike the other two item classes it is not IDisposable.
    ''' </summary>
    Public Class OverviewItemImage
        Private Rectangle As System.Drawing.Rectangle
        Public Property Image As Bitmap = Nothing
        Public Property Value As String = ""
        Public Property Currency As String = ""
        Public Property Bold As Boolean = False

        Sub New(r As System.Drawing.Rectangle)
            Rectangle = r
        End Sub

        Friend Sub Paint(e As System.Windows.Forms.PaintEventArgs)
            Dim imgr As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X, Me.Rectangle.Y, 20, Me.Rectangle.Height)
            ' The value column is Width - 50 wide; at a width of 200 it covers X+20 to X+170 and
            ' the currency takes X+170 to X+200.
            Dim vr As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X + imgr.Width, Me.Rectangle.Y, Me.Rectangle.Width - 30 - 20, Me.Rectangle.Height)
            Dim cr As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X + Me.Rectangle.Width - 30, Me.Rectangle.Y, 30, Me.Rectangle.Height)

            ' The Using disposes the assigned Image after drawing, so the item owns that Bitmap
            ' and it must not be painted again afterwards.
            Using bmp As Bitmap = Me.Image
                If bmp IsNot Nothing Then
                    e.Graphics.DrawImageUnscaled(bmp,
                                               imgr.X + (imgr.Width - bmp.Width) / 2,
                                               imgr.Y + (imgr.Height - bmp.Height) / 2)
                End If
            End Using

            Dim Style As System.Drawing.FontStyle
            If Me.Bold Then
                Style = FontStyle.Bold
            Else
                Style = FontStyle.Regular
            End If
            Using f As New System.Drawing.Font("Calibri", 10, Style, GraphicsUnit.Point)
                Dim Flags As TextFormatFlags = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                TextRenderer.DrawText(e.Graphics, Me.Value, f, vr, Color.Black, Flags)
            End Using

            Style = FontStyle.Regular
            Dim Flags2 As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
            Using f As New System.Drawing.Font("Calibri", 8, Style, GraphicsUnit.Point)
                TextRenderer.DrawText(e.Graphics, Me.Currency, f, cr, Color.DimGray, Flags2)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Row with a small label on the left, a right-aligned value, and a 25-pixel currency column on
    ''' the right. Fonts are created and disposed inside Paint.
    ''' </summary>
    Public Class OverviewItemText
        Implements IDisposable

        Private Rectangle As System.Drawing.Rectangle
        Public Property Text As String = ""
        Public Property Value As String = ""
        Public Property Currency As String = ""
        Public Property Bold As Boolean = False

        Sub New(r As System.Drawing.Rectangle)
            Rectangle = r
        End Sub

        Friend Sub Paint(e As System.Windows.Forms.PaintEventArgs)

            Dim tr As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X, Me.Rectangle.Y, 20, Me.Rectangle.Height)
            Dim Style As FontStyle = FontStyle.Regular
            Dim Flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis

            Using f As New System.Drawing.Font("Calibri", 8, Style, GraphicsUnit.Point)
                ' The label column is the measured text width plus 4, capped at half the row. At a
                ' row width of 200, a 60-pixel label gets 64, while a 150-pixel label is capped at
                ' 100 and trimmed with an ellipsis.
                Dim w As Integer = TextRenderer.MeasureText(Text, f).Width + 4
                If w > Me.Rectangle.Width / 2 Then w = Me.Rectangle.Width / 2
                tr = New Rectangle(Me.Rectangle.X, Me.Rectangle.Y, w, Me.Rectangle.Height)
                TextRenderer.DrawText(e.Graphics, Me.Text, f, tr, Color.Black, Flags)
            End Using

            ' The value fills the space between the label and the currency column: 200 - 25 - 64 =
            ' 111 pixels in the example above.
            Dim vr As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X + tr.Width, Me.Rectangle.Y, Me.Rectangle.Width - 25 - tr.Width, Me.Rectangle.Height)
            Dim cr As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X + Me.Rectangle.Width - 25, Me.Rectangle.Y, 25, Me.Rectangle.Height)

            If Me.Bold Then
                Style = FontStyle.Bold
            Else
                Style = FontStyle.Regular
            End If
            Using f As New System.Drawing.Font("Calibri", 10, Style, GraphicsUnit.Point)
                Flags = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                TextRenderer.DrawText(e.Graphics, Me.Value, f, vr, Color.Black, Flags)
            End Using

            Style = FontStyle.Regular
            Flags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
            Using f As New System.Drawing.Font("Calibri", 8, Style, GraphicsUnit.Point)
                TextRenderer.DrawText(e.Graphics, Me.Currency, f, cr, Color.DimGray, Flags)
            End Using
        End Sub

#Region "IDisposable Support"
        ''' <summary>
        ''' Dispose only resets the fields, because the item holds no graphics objects beyond the
        ''' duration of Paint.
        ''' </summary>
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.Rectangle = Nothing
                Me.Text = ""
                Me.Value = ""
                Me.Currency = ""
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Bar with a grey track and a coloured fill proportional to Value over ValueMax.
    ''' </summary>
    Public Class OverviewItemGauge
        Implements IDisposable

        Private Rectangle As System.Drawing.Rectangle
        Public Property Value As Double = 0
        Public Property ValueMax As Double = 0

        Sub New(r As System.Drawing.Rectangle)
            Rectangle = r
        End Sub

        Friend Sub Paint(e As System.Windows.Forms.PaintEventArgs)
            ' One pixel shorter because DrawRectangle's outline reaches one pixel past the given
            ' height, which keeps the frame inside the 5-pixel slot.
            Dim r As System.Drawing.Rectangle = New System.Drawing.Rectangle(Me.Rectangle.X, Me.Rectangle.Y, Me.Rectangle.Width, Me.Rectangle.Height - 1)

            Using b As New SolidBrush(Color.FromArgb(200, 200, 200))
                e.Graphics.FillRectangle(b, r)
            End Using

            Using b As New Pen(Color.FromArgb(200, 200, 200))
                e.Graphics.DrawRectangle(b, r)
            End Using

            Dim c As Color = Color.FromArgb(200, 200, 200)

            Dim rv As Rectangle = r
            Dim pct As Integer = 0
            If Me.ValueMax > 0 Then
                ' The result is converted to Integer and so rounded to a whole percent; with
                ' ValueMax 0 it stays 0.
                pct = 100 / Me.ValueMax * Me.Value
            End If
            ' Above 100 percent the bar is clamped to full width. At a width of 200 and 80
            ' percent, the fill is 2 * 80 = 160 pixels.
            If pct <= 100 Then
                rv = New Rectangle(Me.Rectangle.X, Me.Rectangle.Y, (Me.Rectangle.Width / 100) * pct, Me.Rectangle.Height)
            Else
                rv = New Rectangle(Me.Rectangle.X, Me.Rectangle.Y, Me.Rectangle.Width, Me.Rectangle.Height)
            End If

            ' The colour rules use ValueMax 200000 as an example: 150000 gives 75 and SeaGreen,
            ' since Orange needs more than 75; 160000 gives 80 and Orange; 250000 exceeds the
            ' maximum, so the bar is full width and Crimson.
            If Me.Value > Me.ValueMax Then
                c = Color.Crimson
                pct = 100
            Else
                If pct > 75 Then
                    c = Color.Orange
                Else
                    c = Color.SeaGreen
                End If
            End If

            Using b As New SolidBrush(c)
                e.Graphics.FillRectangle(b, rv)
            End Using
        End Sub

#Region "IDisposable Support"
        ''' <summary>
        ''' As in OverviewItemText, Dispose only clears the rectangle.
        ''' </summary>
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.Rectangle = Nothing
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub
#End Region

    End Class
#End Region

End Class
