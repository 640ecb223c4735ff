' Stands in for Infragistics WinForms (Infragistics.Win.UltraWinSchedule calendar combo and
' Infragistics.Win.UltraWinMaskedEdit): a date editor over a text box whose drop-down button (painted
' here and handed to the draw filter) opens a month calendar with date buttons, and a masked editor
' over a masked text box.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinSchedule.CalendarCombo

Namespace Infragistics.Win.UltraWinSchedule.MonthViewMulti
    Public Class CalendarDropDownButtonUIElement
        Inherits UIElement
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray context() As Object)
            MyBase.New(parent, rect, context)
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinSchedule.CalendarCombo
    Public Enum DateButtonAction
        None = 0 : SelectToday = 1 : ActivateDay = 2
    End Enum
    Public Enum DateButtonType
        Today = 0 : SpecificDate = 1
    End Enum
    ''' <summary>A button under the drop-down calendar; it picks today or its own date.</summary>
    Public Class DateButton
        Public Property Key As String
        Public Property Caption As String
        Public Property Action As DateButtonAction = DateButtonAction.SelectToday
        Public Property Type As DateButtonType
        Public Property [Date] As Date
        Friend ReadOnly Property Target As Date
            Get
                Return If(Type = DateButtonType.SpecificDate, [Date].Date, Today)
            End Get
        End Property
    End Class
    Public Class DateButtonsCollection
        Inherits System.Collections.ObjectModel.Collection(Of DateButton)
        Public Function Exists(key As String) As Boolean
            Return Me.Any(Function(b) String.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinSchedule
    ''' <summary>
    ''' A date editor: the text box holds the date in Format, an empty value shows NullDateLabel, and
    ''' the drop-down button opens a calendar with the date buttons below it.
    ''' </summary>
    Public Class UltraCalendarCombo
        Inherits EditorButtonControlBase
        Public Event BeforeDropDown As CancelEventHandler
        Public Event ValueChanged As EventHandler
        Private iValue As Object
        Private iFormat As String
        Public Sub New()
            MyBase.New(New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.None})
            AddHandler Inner.Leave, Sub(s, e) ParseText()
            AddHandler Inner.KeyDown, Sub(s, e)
                                          If e.KeyCode = Keys.Enter Then ParseText()
                                          If e.KeyCode = Keys.F4 AndAlso Not e.Handled Then OnDropDownButtonClick()
                                      End Sub
        End Sub
        Public ReadOnly Property DateButtons As New DateButtonsCollection
        Public Property DateButtonAreaVisible As Boolean = True
        Public Property NullDateLabel As String
            Get
                Return NullText
            End Get
            Set(value As String)
                NullText = value
            End Set
        End Property
        Public Property Format As String
            Get
                Return iFormat
            End Get
            Set(value As String)
                iFormat = value
                ShowValue()
            End Set
        End Property
        ''' <summary>The date, or Nothing when no date is chosen.</summary>
        Public Property Value As Object
            Get
                Return iValue
            End Get
            Set(value As Object)
                Dim v As Object = If(value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value) = ""), Nothing, CObj(CDate(value)))
                Dim changed = Not Object.Equals(v, iValue)
                iValue = v
                ShowValue()
                If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property SelectedText As String
            Get
                Return DirectCast(Inner, TextBox).SelectedText
            End Get
            Set(value As String)
                DirectCast(Inner, TextBox).SelectedText = value
            End Set
        End Property
        Public Sub SelectAll()
            DirectCast(Inner, TextBox).SelectAll()
        End Sub
        Private Sub ShowValue()
            Inner.Text = If(iValue Is Nothing, "", CDate(iValue).ToString(If(String.IsNullOrEmpty(iFormat), "d", iFormat)))
        End Sub
        Private Sub ParseText()
            Dim d As Date
            If Inner.Text.Trim.Length = 0 Then
                Value = Nothing
            ElseIf (Not String.IsNullOrEmpty(iFormat) AndAlso Date.TryParseExact(Inner.Text.Trim, iFormat, Nothing, Globalization.DateTimeStyles.None, d)) OrElse Date.TryParse(Inner.Text, d) Then
                Value = d
            Else
                ShowValue()
            End If
        End Sub

        Friend Overrides ReadOnly Property HasDropDownButton As Boolean
            Get
                Return True
            End Get
        End Property
        Friend Overrides Function CreateDropDownButtonElement(parent As UIElement, rect As Rectangle) As UIElement
            Dim el As New MonthViewMulti.CalendarDropDownButtonUIElement(parent, rect, Me)
            Dim b As New ButtonUIElement(el, rect, Me)
            Return el
        End Function
        ''' <summary>Opens the calendar after BeforeDropDown lets it.</summary>
        Friend Overrides Sub OnDropDownButtonClick()
            Dim ce As New CancelEventArgs
            RaiseEvent BeforeDropDown(Me, ce)
            If ce.Cancel Then Return
            Dim cal As New MonthCalendar With {.MaxSelectionCount = 1}
            If iValue IsNot Nothing Then cal.SetDate(CDate(iValue))
            Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .WrapContents = False}
            panel.Controls.Add(cal)
            Dim dd As New ToolStripDropDown With {.Padding = Padding.Empty}
            If DateButtonAreaVisible AndAlso DateButtons.Count > 0 Then
                Dim row As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False}
                For Each db In DateButtons
                    Dim btn As New Button With {.Text = db.Caption, .AutoSize = True, .FlatStyle = FlatStyle.Flat}
                    Dim target = db
                    AddHandler btn.Click, Sub(s, e)
                                              If target.Action <> DateButtonAction.None Then Value = target.Target
                                              dd.Close()
                                          End Sub
                    row.Controls.Add(btn)
                Next
                panel.Controls.Add(row)
            End If
            AddHandler cal.DateSelected, Sub(s, e)
                                             Value = e.Start
                                             dd.Close()
                                         End Sub
            dd.Items.Add(New ToolStripControlHost(panel) With {.Padding = Padding.Empty, .Margin = Padding.Empty})
            AddHandler dd.Closed, Sub(s, e) dd.BeginInvoke(New Action(AddressOf dd.Dispose))
            dd.Show(Me, New Point(0, Height))
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinMaskedEdit
    Public Enum EditAsType
        UseSpecifiedMask = 0 : [String] = 1 : [Integer] = 2 : [Double] = 3 : [Date] = 4 : IPv4 = 5
    End Enum
    ''' <summary>A part of the input mask: a run of digits or literal text.</summary>
    Public MustInherit Class SectionBase
        Friend Start As Integer, Length As Integer
    End Class
    Public Class NumberSection
        Inherits SectionBase
        Public Property MinValue As Decimal
        Public Property MaxValue As Decimal = Decimal.MaxValue
    End Class
    Public Class LiteralSection
        Inherits SectionBase
    End Class

    ''' <summary>
    ''' A masked editor over a masked text box. In InputMask, n and # stand for digits and \ escapes a
    ''' literal; each run of digits is a number section whose MaxValue bounds it when editing ends.
    ''' </summary>
    Public Class UltraMaskedEdit
        Inherits EditorButtonControlBase
        Public Sub New()
            MyBase.New(New MaskedTextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.None, .TextMaskFormat = MaskFormat.IncludePromptAndLiterals, .PromptChar = " "c})
            AddHandler Inner.Leave, Sub(s, e) ClampSections()
        End Sub
        Private ReadOnly Property Box As MaskedTextBox
            Get
                Return DirectCast(Inner, MaskedTextBox)
            End Get
        End Property
        Public ReadOnly Property Sections As New List(Of SectionBase)
        ''' <summary>
        ''' EditAs and MaxValue are only stored, and bounds here come only from the NumberSection
        ''' values in Sections. In Infragistics, EditAs sets the type the editor edits, and MaxValue
        ''' limits the value it accepts.
        ''' </summary>
        Public Property EditAs As EditAsType
        Public Property MaxValue As Object
        ''' <summary>
        ''' No spin buttons are drawn in this stub, so these two settings have no effect. In
        ''' Infragistics, they decide whether spin buttons show and how they look.
        ''' </summary>
        Public Property SpinButtonDisplayStyle As SpinButtonDisplayStyle
        Public Property SpinButtonStyle As UIElementButtonStyle
        ''' <summary>
        ''' Nothing here reads DisplayMode. In Infragistics, it chooses which prompt and literal
        ''' characters the text shows while the editor is not being edited.
        ''' </summary>
        Public Property DisplayMode As MaskMode
        Private iClip As MaskMode
        Public Property ClipMode As MaskMode
            Get
                Return iClip
            End Get
            Set(value As MaskMode)
                iClip = value
                Box.CutCopyMaskFormat = If(value = MaskMode.Raw, MaskFormat.ExcludePromptAndLiterals, MaskFormat.IncludePromptAndLiterals)
            End Set
        End Property
        Private iMask As String
        Public Property InputMask As String
            Get
                Return iMask
            End Get
            Set(value As String)
                iMask = value
                Sections.Clear()
                Dim m As New Text.StringBuilder
                Dim i = 0, pos = 0
                While value IsNot Nothing AndAlso i < value.Length
                    Dim c = value(i)
                    If c = "\"c AndAlso i + 1 < value.Length Then
                        m.Append("\"c).Append(value(i + 1))
                        AddSection(Of LiteralSection)(pos)
                        i += 2
                    Else
                        Dim digit = c = "n"c OrElse c = "#"c
                        m.Append(If(c = "n"c, "9"c, If(c = "#"c, "0"c, c)))
                        If digit Then AddSection(Of NumberSection)(pos) Else AddSection(Of LiteralSection)(pos)
                        i += 1
                    End If
                    pos += 1
                End While
                Box.Mask = m.ToString
            End Set
        End Property
        Private Sub AddSection(Of T As {SectionBase, New})(pos As Integer)
            Dim last = Sections.LastOrDefault
            If TypeOf last Is T AndAlso last.Start + last.Length = pos Then
                last.Length += 1
            Else
                Sections.Add(New T With {.Start = pos, .Length = 1})
            End If
        End Sub
        ''' <summary>Brings each number section within its bounds.</summary>
        Private Sub ClampSections()
            Dim t = Box.Text
            If t.Length = 0 Then Return
            Dim chars = t.ToCharArray
            For Each s In Sections.OfType(Of NumberSection)()
                If s.Start + s.Length > chars.Length Then Continue For
                Dim part = New String(chars, s.Start, s.Length).Trim
                Dim d As Decimal
                If part.Length = 0 OrElse Not Decimal.TryParse(part, d) Then Continue For
                d = Math.Max(s.MinValue, Math.Min(s.MaxValue, d))
                Dim txt = CLng(d).ToString.PadLeft(s.Length)
                txt.CopyTo(0, chars, s.Start, s.Length)
            Next
            Box.Text = New String(chars)
        End Sub
    End Class
End Namespace
