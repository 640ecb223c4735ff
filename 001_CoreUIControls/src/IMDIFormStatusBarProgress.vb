' A transparent, double-buffered status-bar control paints the progress items that are currently
' shown on it. A caller gets an item from AddProgress, calls Show to put it in the control's Items
' list, and calls Hide or Dispose to take it out; setting an item's Text or Value repaints the
' control. With one shown item, the control draws a bordered bar filled in proportion to Value,
' followed by the item's text. With more than one, it draws a circle holding the item count and a
' generic message, which adds the remote count when any items are remote. With no items, nothing
' is painted.
Imports System.ComponentModel

Public Class IMDIFormStatusBarProgress
    Inherits Control
    Friend Items As New List(Of IMDIFormStatusBarProgressItem)
    Private StatusWidth As Integer = 160
    Public Function AddProgress() As IMDIFormStatusBarProgressItem
        ' The new item is bound to this control but is not added to Items, so it stays invisible
        ' until Show is called.
        Return New IMDIFormStatusBarProgressItem(Me)
    End Function

    Private Sub IMDIFormStatusBarProgress_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Items.Count = 1 Then
            Dim Item = Items.Item(0)
            With Item
                Dim r As Rectangle = New Rectangle(15, 12, 0, 10)
                ' When ProgressIndicator is False the width stays 0, so the text moves left,
                ' starting at x=25 instead of x=185.
                If .ProgressIndicator Then r = New Rectangle(15, 12, StatusWidth, 10)
                Using p As Pen = New Pen(Graphic.ImageResources.IMDIStatusBarProgressBorder)
                    Using br As SolidBrush = New SolidBrush(Color.White)
                        e.Graphics.DrawRectangle(p, r)
                        ' Value is read as a percentage of the bar's inner width and is not
                        ' clamped: with StatusWidth 160 the inner width is 158, so Value 50 fills
                        ' (158/100)*50 = 79 pixels.
                        Dim w As Integer = CInt(((r.Width - 2) / 100) * Item.Value)
                        Dim rp As Rectangle = New Rectangle(r.X + 1, r.Y + 1, w, r.Height - 1)
                        e.Graphics.FillRectangle(br, rp)
                    End Using
                End Using
                ' The text box starts 10 pixels right of the bar and uses the control's remaining
                ' width minus 20.
                Dim rText As Rectangle = New Rectangle(r.X + r.Width + 10, r.Y - 2, Width - 20 - r.Width, r.Height + 4)
                Dim styleFont As FontStyle = FontStyle.Regular
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
                Using f As Font = New Font("Calibri", 9, styleFont, GraphicsUnit.Point)
                    TextRenderer.DrawText(e.Graphics, Item.Text, f, rText, Color.White, flags)
                End Using
            End With
        ElseIf Items.Count > 1 Then
            Dim r As Rectangle = New Rectangle(15, 7, 18, 18)
            e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Using p As Pen = New Pen(Color.WhiteSmoke, 2)
                e.Graphics.DrawEllipse(p, r)
            End Using
            ' The count is centred in the circle's box, widened by 3 pixels.
            Dim rText As Rectangle = New Rectangle(r.X, r.Y, r.Width + 3, r.Height)
            Dim styleFont As FontStyle = FontStyle.Regular
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordEllipsis
            Using f As Font = New Font("Calibri", 8, styleFont, GraphicsUnit.Point)
                TextRenderer.DrawText(e.Graphics, CStr(Items.Count), f, rText, Color.White, flags)
            End Using
            ' The message starts 22 pixels right of the circle's left edge.
            rText = New Rectangle(r.X + 22, r.Y + 1, Width - 50, r.Height)
            styleFont = FontStyle.Regular
            flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordEllipsis
            Using f As Font = New Font("Calibri", 9, styleFont, GraphicsUnit.Point)
                ' RemoteCount walks Items on every paint.
                If RemoteCount > 0 Then
                    TextRenderer.DrawText(e.Graphics, "Probíhá více úloh...(vzdálené " & CStr(RemoteCount) & ")", f, rText, Color.White, flags)
                Else
                    TextRenderer.DrawText(e.Graphics, "Probíhá více úloh...", f, rText, Color.White, flags)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Counts items whose RemoteProcess is False, so LocalCount plus RemoteCount always equals
    ''' Items.Count.
    ''' </summary>
    Private ReadOnly Property LocalCount As Integer
        Get
            Dim Result As Integer = 0
            For Each Item In Items
                If Not Item.RemoteProcess Then Result += 1
            Next
            Return Result
        End Get
    End Property

    Private ReadOnly Property RemoteCount As Integer
        Get
            Dim Result As Integer = 0
            For Each Item In Items
                If Item.RemoteProcess Then Result += 1
            Next
            Return Result
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' SupportsTransparentBackColor must be enabled before BackColor is set to Transparent,
        ' because WinForms rejects a transparent back colour otherwise.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        MyBase.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Shadowing hides these properties from the designer and makes them read-only through this
    ''' type, which keeps the transparent background set in the constructor.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property BackgroundImage As Image
        Get
            Return MyBase.BackgroundImage
        End Get
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
    End Property
End Class
Public Class IMDIFormStatusBarProgressItem
    Implements IDisposable
    Public Property ProgressIndicator As Boolean = True
    Public Property RemoteProcess As Boolean = False
    Public Property RemoteProcessID As Integer = -1
    ''' <summary>
    ''' Set when the item is constructed and cleared by Hide.
    ''' </summary>
    Private iParent As IMDIFormStatusBarProgress = Nothing
    Public Sub New(Parent As IMDIFormStatusBarProgress)
        iParent = Parent
    End Sub
    Private iText As String = ""
    Public Property Text As String
        Get
            Return iText
        End Get
        Set(value As String)
            iText = value
            iParent.Invalidate()
        End Set
    End Property
    Private iValue As Integer = 0
    Public Property Value As Integer
        Get
            Return iValue
        End Get
        Set(value As Integer)
            iValue = value
            iParent.Invalidate()
        End Set
    End Property
    Public Sub Show()
        ' The Contains check means repeated Show calls add the item only once.
        If Not iParent.Items.Contains(Me) Then iParent.Items.Add(Me)
        iParent.Invalidate()
    End Sub
    Public Sub Hide()
        ' Once Hide has cleared the parent, later Hide or Dispose calls return here.
        If iParent Is Nothing Then Exit Sub
        If iParent.Items.Contains(Me) Then iParent.Items.Remove(Me)
        iParent.Invalidate()
        iParent = Nothing
    End Sub

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            ' Hide runs whether or not disposing is True, so disposing an item always removes it
            ' from the control's list.
            Me.Hide()
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
