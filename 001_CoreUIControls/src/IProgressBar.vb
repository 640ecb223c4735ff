' Draws a thin horizontal progress bar, optionally with a line of caption text above it, entirely
' in its own Paint handler. SetSize locks the height to 30 pixels with text or 5 without, and
' hides the size limits and BackColor from the designer. The Value, Maximum, Text and Width
' setters only store the value and invalidate, so Paint reads the current state each time. The
' Info setter feeds Value and Text from a ProgressInfo object in one assignment.
Imports System.ComponentModel.Design

Public Class IProgressBar
    Inherits Control

    Private iViewText As Boolean = True
    Private iValue As Integer = 0
    Private iMaximum As Integer = 100

    ''' <summary>
    ''' UserPaint with AllPaintingInWmPaint and double buffering lets the Paint handler draw every
    ''' pixel without flicker; transparency is enabled so the transparent BackColor is allowed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.SuspendLayout()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        SetSize()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shadows only takes effect when the control is used through this type; resizing through Size,
    ''' Bounds or a layout goes straight to Control and does not invalidate here.
    ''' </summary>
    Public Shadows Property Width() As Integer
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)
            MyBase.Width = value
            Me.Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' Switching this changes the control's fixed height, so surrounding layout may shift.
    ''' </summary>
    Public Property ViewText() As Boolean
        Get
            Return iViewText
        End Get
        Set(ByVal value As Boolean)
            iViewText = value
            SetSize()
            Me.Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' Pins the height by making the minimum and maximum heights equal, so the user and the
    ''' designer can only change the width.
    ''' </summary>
    Private Sub SetSize()
        If iViewText Then
            Me.MaximumSize = New Size(10000, 30)
            Me.MinimumSize = New Size(0, 30)
            Me.Size = New Size(Width, 30)
        Else
            Me.MaximumSize = New Size(10000, 5)
            Me.MinimumSize = New Size(0, 5)
            Me.Size = New Size(Width, 5)
        End If
    End Sub

    <ComponentModel.Browsable(False), Diagnostics.DebuggerBrowsable(Diagnostics.DebuggerBrowsableState.Never), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property

    <ComponentModel.Browsable(False), Diagnostics.DebuggerBrowsable(Diagnostics.DebuggerBrowsableState.Never), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overrides Property MaximumSize() As Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MaximumSize = value
        End Set
    End Property

    <ComponentModel.Browsable(False), Diagnostics.DebuggerBrowsable(Diagnostics.DebuggerBrowsableState.Never), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overrides Property MinimumSize() As Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MinimumSize = value
        End Set
    End Property

    ''' <summary>
    ''' No clamping is done; Paint treats values at or below zero as empty and values above Maximum
    ''' as full.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return iValue
        End Get
        Set(ByVal value As Integer)
            iValue = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A Maximum of zero or less makes any positive Value draw as a full bar.
    ''' </summary>
    Public Property Maximum() As Integer
        Get
            Return iMaximum
        End Get
        Set(ByVal value As Integer)
            iMaximum = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Percent goes into Value unchanged, so it only maps to a percentage of the track while
    ''' Maximum stays at 100.
    ''' </summary>
    Public WriteOnly Property Info() As Ixleza.ERP.Processing.ProgressInfo
        Set(value As Ixleza.ERP.Processing.ProgressInfo)
            Me.Value = value.Percent
            Me.Text = value.Text
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Me.Invalidate()
        End Set
    End Property

    Private Sub IProgressBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' The caption uses the top 25 pixels of the 30-pixel height, leaving the bottom 5 pixels
        ' for the bar.
        Dim r As New Rectangle(0, 0, Width, 25)
        If ViewText Then
            Using f As Font = GetFont()
                TextRenderer.DrawText(e.Graphics, Text, f, r, Color.Black, GetFlags())
            End Using
        End If

        ' With text the 4-pixel outline sits at the bottom of the control, without text at the
        ' top; in both cases it is one pixel short of the full width so the right edge stays
        ' visible.
        Dim rb As New Rectangle(New Point(0, IIf(ViewText, Height - 5, 0)), New Size(Width - 1, 4))
        Using p As New Pen(Color.Silver)
            e.Graphics.DrawRectangle(p, rb)
        End Using

        ' Inner track is inset one pixel inside the outline on every side.
        Dim ri As New Rectangle(New Point(1, IIf(ViewText, Height - 4, 1)), New Size(Width - 2, 3))
        Using b As New SolidBrush(Color.WhiteSmoke)
            e.Graphics.FillRectangle(b, ri)
        End Using

        If iValue > 0 Then
            Dim w As Integer = ri.Width
            If iValue <= iMaximum And iMaximum > 0 Then
                ' Scales by the inner width, e.g. Width 201 gives ri.Width 199, and Value 50 of
                ' Maximum 100 gives 99.5, which CInt rounds to even, 100 pixels.
                w = CInt((CDbl(ri.Width) / iMaximum) * iValue)
            End If

            Dim r2 As New Rectangle(ri.Location, New Size(w, ri.Height))
            Using b As New SolidBrush(Color.DodgerBlue)
                e.Graphics.FillRectangle(b, r2)
            End Using

        End If

    End Sub

    Private Function GetFont() As Font
        Dim fs As FontStyle
        ' The caption turns bold and underlined only while focus is inside a control that can take
        ' focus as a tab stop.
        If ContainsFocus And CanFocus And TabStop Then
            fs = FontStyle.Bold Or FontStyle.Underline
        Else
            fs = FontStyle.Regular
        End If
        ' A new Font is created on every call; the caller's Using block disposes it.
        Return New Font("Arial", 8.0!, fs, GraphicsUnit.Point)
    End Function

    Private Function GetFlags() As TextFormatFlags
        ' NoPrefix prints ampersands literally; long captions are cut with an ellipsis at a word
        ' boundary inside the 25-pixel band.
        Return TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
    End Function

End Class
