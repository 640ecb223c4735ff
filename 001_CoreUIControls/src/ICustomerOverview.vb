' Draws a customer turnover summary as an owner-drawn Windows Forms control: a title, the current
' value, a bar chart of turnover intervals, the high, average, low and total values and, when the
' bonus program is enabled, available bonus points. Data arrives either directly through Init or
' through InitAsync, which runs a BackgroundWorker that raises GetData off the UI thread and
' stores the result when the worker completes. The Loading flag together with Invalidate switches
' painting between a loading message and the values. Row rectangles are recomputed from the
' control's edges on every access, and the Paint handler hands them to short-lived OverviewItem
' and OverviewChart painters that are disposed after each draw. The title and six caption
' properties take part in translation through ITranslatable: originals are captured on TextChanged
' before the first Translate call, and in on-demand mode a Ctrl+left click on a row opens a
' translation dialog.
Imports Core.ERPLib
Imports Infragistics.Win
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation
Imports System.ComponentModel
Imports System.Windows.Forms.TextRenderer

''' <summary>
''' The control keeps one data object and one customer id; visual property setters call Invalidate
''' so changes show on the next repaint, and all drawing happens in the Paint handler.
''' </summary>
Public Class ICustomerOverview
    Inherits Control
    Implements ITranslatable

    ''' <summary>
    ''' When False, the control is left out of Translate and of caption capture; a Ctrl+left click
    ''' in on-demand mode then only shows a message.
    ''' </summary>
    Public Property AutoTranslate As Boolean = True
    ''' <summary>
    ''' Becomes True on the first Translate call and stays True, which ends capture of originals in
    ''' Me_TextChanged, so texts written by translation never overwrite the stored originals.
    ''' </summary>
    Private Property Translated As Boolean = False
    ''' <summary>
    ''' Origin values hold the untranslated captions; they are restored when the active language
    ''' equals the basic language and passed as source text to the on-demand translator dialog. An
    ''' empty string means not yet captured.
    ''' </summary>
    Private Property OriginValueText As String = ""
    Private Property OriginValueTextCurrent As String = ""
    Private Property OriginValueTextMaximum As String = ""
    Private Property OriginValueTextAverage As String = ""
    Private Property OriginValueTextMinimum As String = ""
    Private Property OriginValueTextTotal As String = ""
    Private Property OriginValueTextBonusPoints As String = ""

    Public Sub Translate() Implements ITranslatable.Translate
      ' Set before any assignment below: those assignments raise TextChanged, and with Translated
      ' already True the handler leaves the stored originals alone.
      Translated = True
      If Not Me.DesignMode And AutoTranslate Then
        ' Back to the basic language: the captured originals are written back. Originals are only
        ' as complete as the capture in Me_TextChanged, and any still empty is written back as an
        ' empty caption.
        If Translator.BasicLanguage = Translator.ActiveLanguage Then
          Me.Text = OriginValueText
          Me.TextCurrent = OriginValueTextCurrent
          Me.TextMaximum = OriginValueTextMaximum
          Me.TextAverage = OriginValueTextAverage
          Me.TextMinimum = OriginValueTextMinimum
          Me.TextTotal = OriginValueTextTotal
          Me.TextBonusPoints = OriginValueTextBonusPoints
          Return
        Else
          ' All four reading modes share one branch: each text is looked up under the control's
          ' location and its property name, with the current text passed as the fallback value.
          Select Case Translator.EnableTranslationMode
            Case Translator.TranslatorMode._Translate, Translator.TranslatorMode._ShowUntranslated, Translator.TranslatorMode._ShowTranslated, Translator.TranslatorMode._TranslateOnDemand
              Me.Text = Translator.LoadObject(Me.IxlezaLocation(), "Text", Me.Text)
              Me.TextCurrent = Translator.LoadObject(Me.IxlezaLocation(), "TextCurrent", Me.TextCurrent)
              Me.TextMaximum = Translator.LoadObject(Me.IxlezaLocation(), "TextMaximum", Me.TextMaximum)
              Me.TextAverage = Translator.LoadObject(Me.IxlezaLocation(), "TextAverage", Me.TextAverage)
              Me.TextMinimum = Translator.LoadObject(Me.IxlezaLocation(), "TextMinimum", Me.TextMinimum)
              Me.TextTotal = Translator.LoadObject(Me.IxlezaLocation(), "TextTotal", Me.TextTotal)
              Me.TextBonusPoints = Translator.LoadObject(Me.IxlezaLocation(), "TextBonusPoints", Me.TextBonusPoints)
              Exit Select
            ' Nothing on screen changes in this mode; the current texts are stored under the same
            ' location and property-name keys that the reading modes look up.
            Case Translator.TranslatorMode._WriteUntranslated
              Translator.SaveObject(Me.IxlezaLocation(), "Text", Me.Text)
              Translator.SaveObject(Me.IxlezaLocation(), "TextCurrent", Me.TextCurrent)
              Translator.SaveObject(Me.IxlezaLocation(), "TextMaximum", Me.TextMaximum)
              Translator.SaveObject(Me.IxlezaLocation(), "TextAverage", Me.TextAverage)
              Translator.SaveObject(Me.IxlezaLocation(), "TextMinimum", Me.TextMinimum)
              Translator.SaveObject(Me.IxlezaLocation(), "TextTotal", Me.TextTotal)
              Translator.SaveObject(Me.IxlezaLocation(), "TextBonusPoints", Me.TextBonusPoints)
              Exit Select
          End Select
        End If
      End If
    End Sub
    ''' <summary>
    ''' Runs only when Text changes, but checks all seven captions each time. Each original is taken
    ''' once, the first time it is empty while the current value is not, and only until Translate
    ''' has run. Example: the first nonempty title assignment also captures the six default
    ''' captions, because they are already nonempty.
    ''' </summary>
    Private Sub Me_TextChanged() Handles Me.TextChanged
      If Not Me.DesignMode And AutoTranslate And Not Translated Then
        If OriginValueText.Length = 0 And Text.Length > 0 Then
          OriginValueText = Text
        End If
        If OriginValueTextCurrent.Length = 0 And Me.TextCurrent.Length > 0 Then
          OriginValueTextCurrent = Me.TextCurrent
        End If
        If OriginValueTextMaximum.Length = 0 And Me.TextMaximum.Length > 0 Then
          OriginValueTextMaximum = Me.TextMaximum
        End If
        If OriginValueTextAverage.Length = 0 And Me.TextAverage.Length > 0 Then
          OriginValueTextAverage = Me.TextAverage
        End If
        If OriginValueTextMinimum.Length = 0 And Me.TextMinimum.Length > 0 Then
          OriginValueTextMinimum = Me.TextMinimum
        End If
        If OriginValueTextTotal.Length = 0 And Me.TextTotal.Length > 0 Then
          OriginValueTextTotal = Me.TextTotal
        End If
        If OriginValueTextBonusPoints.Length = 0 And Me.TextBonusPoints.Length > 0 Then
          OriginValueTextBonusPoints = Me.TextBonusPoints
        End If
      End If
    End Sub

    ''' <summary>
    ''' Acts only in on-demand translation mode and only for a left click with exactly Ctrl held;
    ''' Ctrl+Shift does not match, since ModifierKeys must equal Keys.Control. Each hit opens a
    ''' modal translator dialog seeded with that caption's original, and on OK the caption is
    ''' reloaded for the active language.
    ''' </summary>
    Private Sub ILabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
      If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
        'dynamic translator
        If [AutoTranslate] Then
          If e.Button = MouseButtons.Left And ModifierKeys = Keys.Control Then
            ' Each rectangle is tested on its own, so a point lying in more than one of them opens
            ' one dialog per match, in this order.
            If Me.rText.Contains(e.Location) Then
              Using f As New frmTranslator(Me, "Text", Me.OriginValueText)
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.Text = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "text", Me.OriginValueText, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
            If Me.rValueCurrent.Contains(e.Location) Then
              Using t As New frmTranslator(Me, "TextCurrent", Me.OriginValueTextCurrent)
                If t.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.TextCurrent = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "TextCurrent", Me.OriginValueTextCurrent, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
            If Me.rValueHigh.Contains(e.Location) Then
              Using t As New frmTranslator(Me, "TextMaximum", Me.OriginValueTextMaximum)
                If t.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.TextMaximum = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "TextMaximum", Me.OriginValueTextMaximum, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
            If Me.rValueAverage.Contains(e.Location) Then
              Using t As New frmTranslator(Me, "TextAverage", Me.OriginValueTextAverage)
                If t.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.TextAverage = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "TextAverage", Me.OriginValueTextAverage, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
            If Me.rValueLow.Contains(e.Location) Then
              Using t As New frmTranslator(Me, "TextMinimum", Me.OriginValueTextMinimum)
                If t.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.TextMinimum = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "TextMinimum", Me.OriginValueTextMinimum, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
            If Me.rValueSummary.Contains(e.Location) Then
              Using t As New frmTranslator(Me, "TextTotal", Me.OriginValueTextTotal)
                If t.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.TextTotal = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "TextTotal", Me.OriginValueTextTotal, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
            ' The bonus row is hit-tested only when the bonus program is enabled, matching Paint;
            ' otherwise rValueBonusProgram would cover the bottom of the summary row.
            If Me.Data.BonusProgramEnabled AndAlso Me.rValueBonusProgram.Contains(e.Location) Then
              Using t As New frmTranslator(Me, "TextBonusPoints", Me.OriginValueTextBonusPoints)
                If t.ShowDialog() = Windows.Forms.DialogResult.OK Then
                  Me.TextBonusPoints = Translator.LoadObjectOnDemand(Me.IxlezaLocation(), "TextBonusPoints", Me.OriginValueTextBonusPoints, Translator.ActiveLanguage, True)
                End If
              End Using
            End If
          End If
        ElseIf Not [AutoTranslate] And e.Button = MouseButtons.Left And ModifierKeys = Keys.Control Then
          ' Reached for a Ctrl+left click when AutoTranslate is off.
          MsgBox("Dynamic control. Can't be translated outside a code.", , Nothing)
        End If
      End If
    End Sub
    ''' <summary>
    ''' In on-demand mode the control is forced enabled on each layout pass, since a disabled
    ''' control receives no mouse input and the Ctrl+click handler above could not fire.
    ''' </summary>
    Private Sub Me_Layout(sender As System.Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
      If Translator.EnableTranslationMode = Translator.TranslatorMode._TranslateOnDemand Then
        Me.Enabled = True
      End If
    End Sub

#Region " Constructor "

    ''' <summary>
    ''' UserPaint with AllPaintingInWmPaint routes all drawing through the Paint handler,
    ''' OptimizedDoubleBuffer renders it off-screen to avoid flicker, and
    ''' SupportsTransparentBackColor allows a transparent BackColorContainer.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.SupportsTransparentBackColor, True)
    End Sub

#End Region

#Region " Data "

    ''' <summary>
    ''' Starts as an empty data object rather than Nothing, so rValueSummary and the mouse handler
    ''' can read BonusProgramEnabled before any load.
    ''' </summary>
    Private Data As New ICustomerOverviewData
    ''' <summary>
    ''' -1 means no customer; Paint then draws only the title.
    ''' </summary>
    Private IDCustomer As Integer = -1
    ''' <summary>
    ''' True between a load request and its result; Paint shows the loading message instead of
    ''' values, and the completion handler uses it to detect a newer pending request.
    ''' </summary>
    Private Loading As Boolean = False
    ''' <summary>
    ''' Raised from BG_DoWork on the worker thread, so handlers must not touch UI controls. A
    ''' handler receives a fresh ICustomerOverviewData and may fill it or, being ByRef, replace it;
    ''' whatever the variable holds afterwards becomes the result.
    ''' </summary>
    Public Event GetData(ByVal IDCustomer As Integer, ByRef Data As ICustomerOverviewData)

    ''' <summary>
    ''' Init component with Data
    ''' </summary>
    Public Sub Init(ByVal IDCustomer As Integer, ByVal Data As ICustomerOverviewData)
        ' Both Invalidate calls run without pumping messages in between, so the queued repaints
        ' merge and the control paints once with Loading already False. A load still running from
        ' InitAsync is not stopped; when it completes it sets Data from its own result.
        Loading = True
        Invalidate()

        Me.IDCustomer = IDCustomer
        Me.Data = Data

        Loading = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Created with the control and disposed in Me_Disposed. RunWorkerCompleted is raised through
    ''' the synchronization context of the thread that called RunWorkerAsync, so InitAsync is meant
    ''' to be called from the UI thread.
    ''' </summary>
    Private WithEvents BG As New BackgroundWorker
    ''' <summary>
    ''' Customer id the running worker was started for; compared with IDCustomer on completion.
    ''' </summary>
    Private LoadingIDCustomer As Integer = -1

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        BG.Dispose()
    End Sub

    ''' <summary>
    ''' Captions that exist for translation only: Paint draws the title from Text but none of these
    ''' six, which are read and written only by Translate, Me_TextChanged and the mouse handler.
    ''' </summary>
    Private Property TextCurrent As String = "Aktuálně"
    Private Property TextMaximum As String = "Maximum"
    Private Property TextAverage As String = "Průměrně"
    Private Property TextMinimum As String = "Minimum"
    Private Property TextTotal As String = "Celkem"
    Private Property TextBonusPoints As String = "Bonusové body"

    ''' <summary>
    ''' Init component as async
    ''' </summary>
    Public Sub InitAsync(ByVal IDCustomer As Integer)
        ' Loading plus Invalidate make the next repaint show the loading message while the worker
        ' runs.
        Loading = True
        Invalidate()

        Me.IDCustomer = IDCustomer
        ' A call while the worker is busy only stores the new IDCustomer and starts no second
        ' load. When the running load completes for another IDCustomer, it is started again.
        If Not BG.IsBusy Then
            LoadingIDCustomer = IDCustomer
            BG.RunWorkerAsync(IDCustomer)
        End If
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread; an exception in a GetData handler ends the work and reaches
    ''' RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub BG_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BG.DoWork
        Dim Data As New ICustomerOverviewData
        RaiseEvent GetData(CInt(e.Argument), Data)
        e.Result = Data
    End Sub
    ''' <summary>
    ''' Runs on the thread that called RunWorkerAsync, so setting Data and invalidating here is done
    ''' on the UI thread.
    ''' </summary>
    Private Sub BG_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BG.RunWorkerCompleted
        ' If InitAsync changed the customer while this load ran, the result is discarded and the
        ' worker restarts for the latest id. Example: InitAsync(5) starts the worker; InitAsync(7)
        ' arrives while busy and only stores 7; on completion LoadingIDCustomer 5 differs from
        ' IDCustomer 7, so the worker reruns with 7 and Loading stays True.
        If Me.Loading AndAlso Me.LoadingIDCustomer <> Me.IDCustomer Then
            Me.LoadingIDCustomer = Me.IDCustomer
            BG.RunWorkerAsync(Me.IDCustomer)
            Return
        End If
        ' On failure an empty data object replaces the old one, so values of a previous customer
        ' are not shown under the new id.
        If e.Error Is Nothing Then
            Me.Data = CType(e.Result, ICustomerOverviewData)
        Else
            Me.Data = New ICustomerOverviewData
        End If
        Me.Loading = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Shadows the base Text only to add Invalidate, because the title is drawn in Paint; the base
    ''' setter still raises TextChanged, which feeds the capture in Me_TextChanged.
    ''' </summary>
    Public Overloads Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            Invalidate()
        End Set
    End Property
    Private iBackColor As Color = Color.FromArgb(230, 230, 230)
    Private iBorderColor As Color = Color.FromArgb(190, 190, 190)
    Private iInnerPadding As Padding = New Padding(0)
    Private iOuterPadding As Padding = New Padding(0)

#End Region

#Region " Design Properties "

    ''' <summary>
    ''' Maps to the base BackColor, painted behind the panel and visible only in the OuterPadding
    ''' margin around the drawn rectangle.
    ''' </summary>
    Public Property BackColorContainer As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Shadows BackColor so that setting it changes the panel fill in iBackColor, not the control
    ''' background.
    ''' </summary>
    Public Overloads Property BackColor As Color
        Get
            Return Me.iBackColor
        End Get
        Set(ByVal value As Color)
            Me.iBackColor = value
            Invalidate()
        End Set
    End Property
    Public Property BorderColor As Color
        Get
            Return Me.iBorderColor
        End Get
        Set(ByVal value As Color)
            Me.iBorderColor = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the designer and serialization. The getter ignores MyBase.Padding and returns
    ''' InnerPadding plus OuterPadding per side, e.g. inner left 5 plus outer left 3 gives 8; every
    ''' row rectangle uses this sum. Setting it only changes the base value, which this getter never
    ''' reads.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overloads Property Padding As System.Windows.Forms.Padding
        Get
            Return New System.Windows.Forms.Padding(Me.InnerPadding.Left + Me.OuterPadding.Left, Me.InnerPadding.Top + Me.OuterPadding.Top, Me.InnerPadding.Right + Me.OuterPadding.Right, Me.InnerPadding.Bottom + Me.OuterPadding.Bottom)
        End Get
        Set(ByVal value As System.Windows.Forms.Padding)
            MyBase.Padding = value
        End Set
    End Property
    Public Property InnerPadding As Padding
        Get
            Return Me.iInnerPadding
        End Get
        Set(ByVal value As Padding)
            Me.iInnerPadding = value
            Invalidate()
        End Set
    End Property
    Public Property OuterPadding As Padding
        Get
            Return Me.iOuterPadding
        End Get
        Set(ByVal value As Padding)
            Me.iOuterPadding = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Title row, 20 px high at the padded top-left and spanning the padded width. Rows from
    ''' rValueHigh down are stacked upward from the bottom edge instead.
    ''' </summary>
    Private ReadOnly Property rText As Rectangle
        Get
            Return New Rectangle(Me.Padding.Left, Me.Padding.Top, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Private ReadOnly Property rValueCurrent As Rectangle
        Get
            ' Placed 5 px below the title row.
            Return New Rectangle(Me.rText.X, Me.rText.Y + Me.rText.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Private ReadOnly Property rChartData As Rectangle
        Get
            ' Fills the gap between the current-value row and the high row with 5 px of space at
            ' each end; the rText height term stands for the current row's 20 px. Example with
            ' Height 200, no padding, bonus off: Summary Y 180, Low 160, Average 140, High 120,
            ' Current Y 25, so the chart starts at Y 50 with height 120 - 45 - 10 = 65. A small
            ' control makes this height zero or negative.
            Return New Rectangle(Me.rValueCurrent.X, Me.rValueCurrent.Y + Me.rValueCurrent.Height + 5, Me.Width - Me.Padding.Left - Me.Padding.Right, Me.rValueHigh.Y - (Me.rValueCurrent.Y + Me.rText.Height) - 10)
        End Get
    End Property
    ''' <summary>
    ''' High, average and low rows each sit 20 px above the next one down, so all their positions
    ''' derive from rValueSummary.
    ''' </summary>
    Private ReadOnly Property rValueHigh As Rectangle
        Get
            Return New Rectangle(Me.Padding.Left, Me.rValueAverage.Y - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Private ReadOnly Property rValueAverage As Rectangle
        Get
            Return New Rectangle(Me.Padding.Left, Me.rValueLow.Y - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    Private ReadOnly Property rValueLow As Rectangle
        Get
            Return New Rectangle(Me.Padding.Left, Me.rValueSummary.Y - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
        End Get
    End Property
    ''' <summary>
    ''' The summary row is the bottom row unless the bonus row is shown; then it sits directly above
    ''' that row.
    ''' </summary>
    Public ReadOnly Property rValueSummary As Rectangle
        Get
            If Not Me.Data.BonusProgramEnabled Then
                Return New Rectangle(Me.Padding.Left, Me.Height - Me.Padding.Bottom - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
            Else
                Return New Rectangle(Me.Padding.Left, Me.rValueBonusProgram.Y - 20, Me.Width - Me.Padding.Left - Me.Padding.Right, 20)
            End If
        End Get
    End Property
    ''' <summary>
    ''' 24 px high, 4 px more than the other rows, anchored to the padded bottom edge. Example:
    ''' Height 200, no padding gives Y 176, so Summary moves to 156 and the chart shrinks from 65 to
    ''' 41 px.
    ''' </summary>
    Public ReadOnly Property rValueBonusProgram As Rectangle
        Get
            Return New Rectangle(Me.Padding.Left, Me.Height - Me.Padding.Bottom - 24, Me.Width - Me.Padding.Left - Me.Padding.Right, 24)
        End Get
    End Property

#End Region

#Region " Sub Components "

    ''' <summary>
    ''' Drawing order: panel background and border first, then the title, then either the loading
    ''' message or the rows and chart on top.
    ''' </summary>
    Private Sub ICustomerOverview_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Outer rectangle
        Dim rOuterRectangle As New Rectangle(Me.OuterPadding.Left, Me.OuterPadding.Top, Me.Width - Me.OuterPadding.Left - Me.OuterPadding.Right, Me.Height - Me.OuterPadding.Top - Me.OuterPadding.Bottom)

        ' The outer rectangle is inset by OuterPadding only; content rows use the combined
        ' Padding.
        Using Background As New SolidBrush(Me.iBackColor)
            e.Graphics.FillRectangle(Background, rOuterRectangle)
        End Using
        Using Border As New Pen(Me.iBorderColor, 1)
            e.Graphics.DrawRectangle(Border, rOuterRectangle)
        End Using

        ' Text
        Dim ctFontStyle As FontStyle = FontStyle.Regular
        Dim ctTextFormatFLags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
        Using f As New Font("Calibri", 10, ctFontStyle, GraphicsUnit.Point)
            ' The title is drawn in every state, including when no customer is set.
            DrawText(e.Graphics, Me.Text, f, Me.rText, Color.Black, ctTextFormatFLags)
        End Using

        ' Konec, když není zadaný IDCustomer
        If Me.IDCustomer = -1 Then Return

        ' The loading message fills everything below the title, replacing all rows and the chart.
        If Loading Then

            ' Nahrávání dat
            Dim rLoadingData As New Rectangle(Me.rText.X, Me.rText.Y + Me.rText.Height, Me.rText.Width, Me.Height - (Me.rText.Y + Me.rText.Height) - Me.Padding.Bottom)
            ctFontStyle = FontStyle.Regular
            ctTextFormatFLags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
            Using f As New Font("Calibri", 9, ctFontStyle, GraphicsUnit.Point)
                DrawText(e.Graphics, "Loading data...", f, rLoadingData, Color.DimGray, ctTextFormatFLags)
            End Using

        Else

            ' Vlastní data
            If Not Me.Data Is Nothing Then

                ctFontStyle = FontStyle.Regular
                ctTextFormatFLags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis

                Using CurrentValue As New OverviewItem(Me.rValueCurrent)
                    With CurrentValue
                        .Bold = True
                        ' Values are rounded to whole numbers and grouped in threes with spaces,
                        ' e.g. 1234567 is shown as 1 234 567.
                        .Value = Format(Me.Data.CurrentValue, "# ### ##0")
                        .Currency = Me.Data.Currency
                        ' OverviewItem disposes its Image at the end of Paint, so each item gets
                        ' its bitmap straight from the resource property and nothing keeps it.
                        .Image = My.Resources.process_green_16
                        .Paint(e)
                    End With
                End Using

                ' The chart reads Turnover, ValueHigh and ValueAverage from the same data object
                ' the rows use.
                Using Chart As New OverviewChart(Me.rChartData, Me.Data)
                    With Chart
                        .Paint(e)
                    End With
                End Using

                Using High As New OverviewItem(Me.rValueHigh)
                    With High
                        .Value = Format(Me.Data.ValueHigh, "# ### ##0")
                        .Currency = Me.Data.Currency
                        .Image = My.Resources.menu_sbalit
                        .Paint(e)
                    End With
                End Using

                Using [Average] As New OverviewItem(Me.rValueAverage)
                    With Average
                        .Value = Format(Me.Data.ValueAverage, "# ### ##0")
                        .Currency = Me.Data.Currency
                        .Image = My.Resources.phi_16_blue
                        .Paint(e)
                    End With
                End Using

                Using Low As New OverviewItem(Me.rValueLow)
                    With Low
                        .Value = Format(Me.Data.ValueLow, "# ### ##0")
                        .Currency = Me.Data.Currency
                        .Image = My.Resources.menu_rozbalit
                        .Paint(e)
                    End With
                End Using

                Using Summary As New OverviewItem(Me.rValueSummary)
                    With Summary
                        .Value = Format(Me.Data.ValueSummary, "# ### ##0")
                        .Currency = Me.Data.Currency
                        .Image = My.Resources.sigma_16_blue
                        .Bold = True
                        .Paint(e)
                    End With
                End Using

                ' The bonus row is drawn only when enabled, matching the layout in rValueSummary
                ' and the hit test in the mouse handler.
                If Me.Data.BonusProgramEnabled Then
                    Using BonusProgramPoints As New OverviewItem(Me.rValueBonusProgram)
                        With BonusProgramPoints
                            ' Points use "#0": a whole number with at least one digit and no
                            ' grouping, followed by the fixed suffix in the currency column.
                            .Value = Format(Me.Data.BonusProgramAvailablePoints, "#0")
                            .Currency = "pt."
                            .Image = My.Resources.price_16
                            .Bold = False
                            .Separator = True
                            .Paint(e)
                        End With
                    End Using
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Painter for one row: an image column, a right-aligned value and a small currency column. It
    ''' lives for a single Paint call inside a Using block.
    ''' </summary>
    Public Class OverviewItem : Implements IDisposable

        Shadows Rectangle As Rectangle
        Public Property Image As Bitmap = Nothing
        Public Property Value As String = ""
        Public Property Currency As String = ""
        Public Property Bold As Boolean = False
        Public Property Separator As Boolean = False

        Public Sub New(ByVal r As Rectangle)
            Rectangle = r
        End Sub
        Friend Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)

            ' Columns are 20 px for the image, 25 px at the right for the currency, and the value
            ' between them. Example: a row at X 0 with width 200 gives image 0–20, value 20–175
            ' (width 155) and currency 175–200.
            Dim ctFontStyle As FontStyle = FontStyle.Regular
            Dim ctTextFormatFLags As TextFormatFlags

            ' Image
            Dim ImageRectangle As New Rectangle(Me.Rectangle.X, Me.Rectangle.Y, 20, Me.Rectangle.Height)

            ' Value                
            Dim ValueRectangle As New Rectangle(Me.Rectangle.X + ImageRectangle.Width, Me.Rectangle.Y, Me.Rectangle.Width - 25 - 20, Me.Rectangle.Height)

            ' Currency
            Dim CurrencyRectangle As New Rectangle(Me.Rectangle.X + Me.Rectangle.Width - 25, Me.Rectangle.Y, 25, Me.Rectangle.Height)

            ' Draw Image
            Using b As Bitmap = Me.Image
                ' Image must be set, since its Width and Height are read here. It is drawn at its
                ' own size, centred in the image column, e.g. a 16×16 bitmap in a 20×20 cell lands
                ' 2 px in on each side; the Using block then disposes it.
                e.Graphics.DrawImageUnscaled(b, CInt(ImageRectangle.X + (ImageRectangle.Width - b.Width) / 2), CInt(ImageRectangle.Y + (ImageRectangle.Height - b.Height) / 2))
            End Using

            ' Draw Value
            If Me.Bold Then
                ctFontStyle = FontStyle.Bold
            Else
                ctFontStyle = FontStyle.Regular
            End If
            Using f As New Font("Calibri", 10, ctFontStyle, GraphicsUnit.Point)
                ctTextFormatFLags = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                DrawText(e.Graphics, Me.Value, f, ValueRectangle, Color.Black, ctTextFormatFLags)
            End Using

            ' Draw Separator
            If Me.Separator Then
                Using separatorPen As New System.Drawing.Pen(Color.FromArgb(200, 200, 200))
                    ' The separator is a line along the top edge of the row across its full width,
                    ' drawn after the value.
                    e.Graphics.DrawLine(separatorPen, Rectangle.X, Rectangle.Y, Rectangle.X + Rectangle.Width, Rectangle.Y)
                End Using
            End If

            ' Draw Currency
            ctFontStyle = FontStyle.Regular
            ctTextFormatFLags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
            ' Currency text uses a smaller 8 pt font, centred in its 25 px column.
            Using c As New Font("Calibri", 8, ctFontStyle, GraphicsUnit.Point)
                DrawText(e.Graphics, Me.Currency, c, CurrencyRectangle, Color.DimGray, ctTextFormatFLags)
            End Using

        End Sub

#Region " IDisposable Support "

        Private disposedValue As Boolean
        ''' <summary>
        ''' Releases the Image when set and clears the fields; disposedValue makes repeated calls
        ''' skip the release. The disposing flag does not change what is done.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If
                If Not Me.Image Is Nothing Then Me.Image.Dispose()
                Me.Rectangle = Nothing
                Me.Value = ""
                Me.Currency = ""
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Painter for the turnover chart: one horizontal bar per Turnover entry, scaled to ValueHigh,
    ''' with a coloured peak marker showing whether the entry reaches the average.
    ''' </summary>
    Public Class OverviewChart : Implements IDisposable

        Shadows Rectangle As Rectangle
        ''' <summary>
        ''' Reference to the control's data object; Paint requires it to be set.
        ''' </summary>
        Dim Data As ICustomerOverviewData = Nothing

        Public Property ChartBackColor As Color = Color.FromArgb(220, 220, 220)
        Public Property ChartBorderColor As Color = Color.FromArgb(215, 215, 215)
        Public Property ChartAverageAxeColor As Color = Color.FromArgb(210, 210, 210)
        Public Property ChartGridColor As Color = Color.FromArgb(215, 215, 215)

        Public Property ChartGaugeColor As Color = Color.FromArgb(240, 240, 240)
        Public Property ChartGaugeBorderColor As Color = Color.FromArgb(230, 230, 230)
        Public Property ChartGaugePeakPositive As Color = Color.FromArgb(14, 212, 41)
        Public Property ChartGaugePeakNegative As Color = Color.Crimson

        Public Sub New(ByVal r As Rectangle, ByVal Data As ICustomerOverviewData)
            Me.Rectangle = r
            Me.Data = Data
        End Sub
        ''' <summary>
        ''' Row height is the chart height divided by the entry count, rounded by CInt (half to
        ''' even), and the background covers only whole rows. Example: height 65 with 10 entries
        ''' gives 6.5, rounded to 6, so the background is 60 px high and 5 px stay unpainted; at
        ''' twice as many entries as pixels or more, rows become 0 px. With no entries, only an
        ''' empty framed box is drawn.
        ''' </summary>
        Friend Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)

            'If the values initiated
            If Me.Data.Turnover.Count > 0 Then

                'Calculate item height
                Dim ItemHeight As Integer = CInt(Me.Rectangle.Height / Me.Data.Turnover.Count)

                ' Background
                Dim bChartRectangle As New Rectangle(Me.Rectangle.X, Me.Rectangle.Y, Me.Rectangle.Width, ItemHeight * Me.Data.Turnover.Count)
                Using Background As New SolidBrush(Me.ChartBackColor)
                    e.Graphics.FillRectangle(Background, bChartRectangle)
                End Using

                ' Average
                Using AverageAxe As New Pen(Me.ChartAverageAxeColor, 1)

                End Using

                'For every Turnover interval
                For i As Integer = 0 To Me.Data.Turnover.Count - 1
                    'Get value 
                    Dim v As Double = Me.Data.Turnover(Me.Data.Turnover.Keys(i))

                    'Calculate percentage on highest value
                    Dim prc As Double = 0
                    ' Rows follow the order of Turnover.Keys. The value becomes a percentage of
                    ' ValueHigh; with ValueHigh zero or negative every bar stays at width 0.
                    If Me.Data.ValueHigh > 0 Then prc = 100 / Me.Data.ValueHigh * v
                    ' Leaves 4 px so the bar, w + 1 wide, and the 3 px peak after it fit. Example:
                    ' width 200, ValueHigh 1000: v 500 gives w 96, a 97 px bar and a peak ending
                    ' at 100; v 1000 gives w 196 and the peak ends exactly at the right edge, 200.
                    ' Negative results clamp to 0 below.
                    Dim w As Integer = CInt(Me.Rectangle.Width * (prc / 100) - 4)
                    If w < 0 Then w = 0

                    'Get rectangle
                    Dim itmRect As New Rectangle(Me.Rectangle.X, Me.Rectangle.Y + ItemHeight * i + 1, Me.Rectangle.Width, ItemHeight)

                    'Gauge bar
                    Dim gRect As New Rectangle(Me.Rectangle.X, Me.Rectangle.Y + ItemHeight * i + 1, w + 1, ItemHeight)

                    'Peak spot
                    Dim pRect As New Rectangle(Me.Rectangle.X + w + 1, gRect.Y, 3, ItemHeight)

                    'Paint gauge bar
                    Using Gauge As New SolidBrush(Me.ChartGaugeColor)
                        ' Rows start 1 px below the chart top, so the last row's bottom line falls
                        ' on the bottom edge of the background frame.
                        e.Graphics.FillRectangle(Gauge, gRect)
                    End Using

                    'Paint peak spot
                    If v >= Me.Data.ValueAverage Then
                        ' Green when the entry is at or above ValueAverage, crimson below it;
                        ' equality counts as positive.
                        Using Peak As New SolidBrush(Me.ChartGaugePeakPositive)
                            e.Graphics.FillRectangle(Peak, pRect)
                        End Using
                    Else
                        Using Peak As New SolidBrush(Me.ChartGaugePeakNegative)
                            e.Graphics.FillRectangle(Peak, pRect)
                        End Using
                    End If

                    ' Bottom border
                    Using Border As New Pen(Me.ChartGaugeBorderColor)
                        ' Line under the bar, from the row's left edge to w.
                        e.Graphics.DrawLine(Border, itmRect.X, itmRect.Y + itmRect.Height - 1, itmRect.X + w, itmRect.Y + itmRect.Height - 1)
                    End Using

                    ' Bottom border - no value
                    Using Grid As New Pen(Me.ChartGridColor)
                        ' The grid line resumes at w + 4, just past the peak at w + 1 to w + 3,
                        ' and runs to the right edge.
                        e.Graphics.DrawLine(Grid, itmRect.X + w + 4, itmRect.Y + itmRect.Height - 1, itmRect.X + itmRect.Width, itmRect.Y + itmRect.Height - 1)
                    End Using

                Next

                ' Borders
                Using Border As New Pen(Me.ChartBorderColor)
                    ' The frame is drawn last so it stays on top of the row lines.
                    e.Graphics.DrawRectangle(Border, bChartRectangle)
                End Using

            Else

                ' Background
                Using Background As New SolidBrush(Me.ChartBackColor)
                    ' No entries: background and frame cover the whole rectangle.
                    e.Graphics.FillRectangle(Background, Me.Rectangle)
                End Using
                ' Borders
                Using Border As New Pen(Me.ChartBorderColor)
                    e.Graphics.DrawRectangle(Border, Me.Rectangle)
                End Using

            End If

        End Sub

#Region " IDisposable Support "

        Private disposedValue As Boolean
        ''' <summary>
        ''' Only drops references; the data object belongs to the control and is not disposed here.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If
                Me.Rectangle = Nothing
                Me.Data = Nothing
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
        End Sub

#End Region

    End Class

#End Region

End Class
