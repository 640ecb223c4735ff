' Extends the Infragistics combo editor with value tracking, enum filling, colour swatch icons and
' a focus highlight. ICSSaveValue stores the current value in a private field, and ICSValueNew
' works the value out again by the same rule, so comparing the two shows whether the user changed
' it. Enter and Leave set a flag and invalidate the control, and the Paint handler reads that flag
' to draw a blue frame. The constructor installs IComboEditorDrawFilter, which takes over the
' drawing of the text area.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Ixleza.ERP.Culture.Translation

Public Class IComboEditor
    Inherits UltraComboEditor
    Implements ITrackableControl

    ''' <summary>
    ''' Created in the constructor and disposed along with the control in IComboEditor_Disposed.
    ''' </summary>
    Private WithEvents Tools As IEditorContextMenu
    Public Sub New()
        ' Every instance draws its text area through IComboEditorDrawFilter instead of the default
        ' rendering.
        MyBase.DrawFilter = New IComboEditorDrawFilter
        Tools = New IEditorContextMenu(Me)
        Tools.SetContextMenuUltra(Me, "Options")
    End Sub

#Region "ICS-Extensions"
    'ICS Extensions
    Public Property ICSEnabled As Boolean = False
    Public Property ICSFieldDescription As String = ""
    Public Property ICSCaptionControl As Control = Nothing

    ''' <summary>
    ''' Holds the value captured by the last ICSSaveValue call and stays Nothing until that method
    ''' runs, so ICSValueOriginal is only meaningful after it.
    ''' </summary>
    Private iICSValueOriginal As Object = Nothing
    Public Sub ICSSaveValue() Implements ITrackableControl.ICSSaveValue
        ' In the Default style the list selection counts, read as its display text, or an empty
        ' string when nothing is selected; other styles use the edited Text. ICSValueNew applies
        ' the same rule, so both values can be compared directly.
        If Me.DropDownStyle = DropDownStyle.Default Then
            If Not Me.SelectedItem Is Nothing Then
                iICSValueOriginal = Me.SelectedItem.DisplayText
            Else
                iICSValueOriginal = ""
            End If
        Else
            iICSValueOriginal = Me.Text
        End If

    End Sub

    Public ReadOnly Property ICSValueNew As Object

        Get
            If Me.DropDownStyle = DropDownStyle.Default Then
                If Not Me.SelectedItem Is Nothing Then
                    Return Me.SelectedItem.DisplayText
                Else
                    Return ""
                End If
            Else
                Return Me.Text
            End If
        End Get
    End Property

    Public ReadOnly Property ICSValueOriginal As Object
        Get
            Return iICSValueOriginal
        End Get
    End Property

#End Region
    'Neue Funktion zum Erstellen eines Icons in der gewünschten Farbe
    Public Function IconFromColor(ByVal c As Color, ByVal Size As Size) As Bitmap
        ' The caller owns the returned bitmap and must dispose it.
        Dim b As New Bitmap(Size.Width, Size.Height)
        Using g As Graphics = Graphics.FromImage(b)
            Using br As New SolidBrush(c)
                Using p As New Pen(Color.FromArgb(90, 90, 90))
                    ' The swatch rectangle is fixed and ignores Size: the outline spans pixels 1
                    ' to 13 across and 1 to 14 down, so the default 16x16 bitmap keeps a
                    ' transparent margin, while bitmaps smaller than 14x15 cut it off.
                    Dim r As New Rectangle(1, 1, 12, 13)
                    g.FillRectangle(br, r)
                    g.DrawRectangle(p, r)
                End Using
            End Using
        End Using
        Return b
    End Function

    Public Sub FillWithEnum(Of Enumeration)(ByVal SelectedItem As Enumeration)
        ' Passes True, so every enum member is listed.
        FillWithEnum(Of Enumeration)(SelectedItem, True)
    End Sub


    Public Sub FillWithEnum(Of Enumeration)(ByVal SelectedItem As Enumeration, ByVal NotSelectedOptions As Boolean)
        ' Existing items are removed first, so repeated calls rebuild the list rather than
        ' appending to it.
        Items.Clear()
        Dim en As IEnumerator = GetType(Enumeration).GetEnumValues().GetEnumerator
        Dim m As [Enum]
        While en.MoveNext
            m = en.Current
            ' Members whose Val(m) is below zero are added only when NotSelectedOptions is True;
            ' each item stores the enum value as DataValue and its translated text for display.
            If Val(m) >= 0 Or NotSelectedOptions = True Then
                Items.Add(m, m.Translate)
            End If
        End While
        ' Selects the first item whose DataValue equals SelectedItem; if that member was filtered
        ' out, SelectedIndex is not set here.
        For i As Integer = 0 To Items.Count - 1
            If Items(i).DataValue = SelectedItem Then
                SelectedIndex = i
                Exit For
            End If
        Next
    End Sub


    Public Property ShowFocus As Boolean = True

    Dim IsEntered As Boolean = False

    Private Sub IComboEditor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        IsEntered = False
        ' Invalidate forces a repaint, so the focus frame appears or disappears at once.
        Invalidate()
    End Sub

    Private Sub IComboEditor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        IsEntered = True
        Invalidate()
    End Sub

    Public Function IconFromColor(ByVal c As Color) As Bitmap
        Return IconFromColor(c, New Size(16, 16))
    End Function

    Private Sub IComboEditor_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Tools.Dispose()
    End Sub

#Region "Fokus-Assistent"
    Private Sub IComboEditor_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' With Height 22, the bar fills columns 0 to 1 over rows 0 to 21, single pixels at (2,0)
        ' and (2,21) round it off, and the outline uses Width-1 and Height-1 so its right and
        ' bottom lines fall on the last pixel column and row.
        If ShowFocus = True Then
            If IsEntered = True Then
                Dim ButtonColor As Color = Color.CornflowerBlue
                Using Backbrush As SolidBrush = New SolidBrush(ButtonColor)
                    e.Graphics.FillRectangle(Backbrush, New Rectangle(0, 0, 2, Height)) 'Breiseite
                    e.Graphics.FillRectangle(Backbrush, New Rectangle(2, 0, 1, 1))
                    e.Graphics.FillRectangle(Backbrush, New Rectangle(2, Height - 1, 1, 1))

                    Using p As New Pen(ButtonColor, 1)
                        Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
                        e.Graphics.DrawRectangle(p, rect)
                    End Using

                End Using


            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Always True, so focus cues are shown whether or not the keyboard was used.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues As Boolean
        Get
            Return True
        End Get
    End Property
End Class

Public Class IComboEditorDrawFilter
    Implements Infragistics.Win.IUIElementDrawFilter
    Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        ' Only the text display element is filtered, and only before it is drawn; every other
        ' element returns None and is drawn normally.
        If TypeOf drawParams.Element Is Infragistics.Win.EditorWithTextDisplayTextUIElement Then
            Return Infragistics.Win.DrawPhase.BeforeDrawElement
        Else
            Return Infragistics.Win.DrawPhase.None
        End If
    End Function

    Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        Try
            If drawPhase = Infragistics.Win.DrawPhase.BeforeDrawElement Then
                If TypeOf drawParams.Element Is Infragistics.Win.EditorWithTextDisplayTextUIElement Then
                    Dim editor As UltraComboEditor = drawParams.Element.GetContext(GetType(UltraComboEditor))
                    'text modifications go here
                    drawParams.AppearanceData.BackColor = Color.Crimson
                    drawParams.AppearanceData.BorderColor = Color.Crimson
                    drawParams.AppearanceData.ForeColor = Color.Black
                    ' Paints the editor's text inside the element's borders with the appearance
                    ' just set; returning True tells the control the phase was handled, so its own
                    ' drawing of the element is skipped.
                    drawParams.DrawString(drawParams.Element.RectInsideBorders, editor.Text, False, False)
                    Return True
                End If
            End If
        Catch ex As Exception
        End Try
        ' False leaves the element to the default drawing.
        Return False
    End Function
End Class
