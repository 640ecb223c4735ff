' Combines a date editor and two numeric editors for hour and minute inside a bordered panel, read
' and written together through the DateTime property. The constructor creates and styles the three
' children, and the Disposed handler releases them. The getter builds a value from the date part
' and the two numbers, and the setter splits a value back into them.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win

Public Class IDateTimeEditor
    Inherits Panel

    WithEvents DateEditor As IDateEditor
    WithEvents TimeEditorHour As INumericEditor
    WithEvents TimeEditorMinute As INumericEditor

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so designer code cannot
    ''' replace what the constructor sets. The setter ignores its argument and always applies one
    ''' pixel on every side, which lets the grey BackColor show as a border around the children.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Always), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(value As Padding)
            MyBase.Padding = New Padding(1, 1, 1, 1)
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Always), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Always), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property MinimumSize As Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(value As Size)
            MyBase.MinimumSize = value
        End Set
    End Property


    Private Sub Me_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed

        DateEditor.Dispose()

        TimeEditorHour.Dispose()

        TimeEditorMinute.Dispose()

    End Sub

    ''' <summary>
    ''' Controls later in the collection are docked first: the minute editor, added last, takes the
    ''' far right edge, the hour editor sits to its left, and the date editor fills the rest. At the
    ''' 175x22 minimum size, the date editor keeps 175 - 2 padding - 90 = 83 pixels.
    ''' </summary>
    Public Sub New()
        DateEditor = New IDateEditor()
        TimeEditorHour = New INumericEditor()
        TimeEditorMinute = New INumericEditor()

        With DateEditor
            .Dock = DockStyle.Fill
            .AutoSize = False
            .UseFlatMode = DefaultableBoolean.True
            .UseAppStyling = False
            .UseOsThemes = DefaultableBoolean.False
            .ButtonStyle = UIElementButtonStyle.Flat
            .BorderStyle = UIElementBorderStyle.None
        End With
        Me.Controls.Add(DateEditor)

        With TimeEditorHour
            .Dock = DockStyle.Right
            .Width = 45
            ' Shows two digits with a leading zero, so 7 reads as 07, while MinValue and MaxValue
            ' keep the hour within 0 to 23.
            .FormatString = "00"
            .MaskInput = "nn"
            .MinValue = 0
            .MaxValue = 23
            .SpinButtonDisplayStyle = ButtonDisplayStyle.Never
            .Appearance.TextHAlign = HAlign.Center
            .AutoSize = False
            .UseFlatMode = DefaultableBoolean.True
            .UseAppStyling = False
            .UseOsThemes = DefaultableBoolean.False
            .ButtonStyle = UIElementButtonStyle.Flat
            .BorderStyle = UIElementBorderStyle.None
        End With
        Me.Controls.Add(TimeEditorHour)

        With TimeEditorMinute
            .Dock = DockStyle.Right
            .Width = 45
            .FormatString = "00"
            .MaskInput = "nn"
            .MinValue = 0
            .MaxValue = 59
            .SpinButtonDisplayStyle = ButtonDisplayStyle.Never
            .Appearance.TextHAlign = HAlign.Center
            .AutoSize = False
            .UseFlatMode = DefaultableBoolean.True
            .UseAppStyling = False
            .UseOsThemes = DefaultableBoolean.False
            .ButtonStyle = UIElementButtonStyle.Flat
            .BorderStyle = UIElementBorderStyle.None
        End With
        Me.Controls.Add(TimeEditorMinute)

        Padding = New Padding(1, 1, 1, 1)
        BackColor = Color.FromArgb(220, 220, 220)
        MinimumSize = New Size(175, 22)

    End Sub

    ''' <summary>
    ''' Selecting everything on focus lets typing replace the whole value.
    ''' </summary>
    Private Sub DateEditor_GotFocus(sender As System.Object, e As System.EventArgs) Handles DateEditor.GotFocus
        DateEditor.SelectAll()
    End Sub

    Private Sub TimeEditorHour_GotFocus(sender As System.Object, e As System.EventArgs) Handles TimeEditorHour.GotFocus
        TimeEditorHour.SelectAll()
    End Sub

    Private Sub TimeEditorMinute_GotFocus(sender As System.Object, e As System.EventArgs) Handles TimeEditorMinute.GotFocus
        TimeEditorMinute.SelectAll()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DateTime As Date
        Get
            ' DateSerial drops the date editor's time of day, and the hour and minute are then
            ' added, so hour 14 and minute 5 give 14:05 on that day; any seconds are lost.
            Dim d As Date = DateSerial(DateEditor.DateTime.Year, DateEditor.DateTime.Month, DateEditor.DateTime.Day)
            Return d.AddHours(TimeEditorHour.Value).AddMinutes(TimeEditorMinute.Value)
        End Get
        Set(value As Date)
            ' The date editor receives the full value, but the getter reads back only its date
            ' part.
            DateEditor.DateTime = value
            TimeEditorHour.Value = value.Hour
            TimeEditorMinute.Value = value.Minute
        End Set
    End Property

End Class
