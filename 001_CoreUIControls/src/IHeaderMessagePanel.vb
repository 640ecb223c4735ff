' Draws a header bar that shows one message at a time from a list, with a fill colour and icon
' chosen by the message type. Up to three optional buttons (close, unlock, link) line up against
' the right edge. Messages go into the nested MessageList, whose Add, Remove and Clear keep the
' active-message pointer consistent and repaint the owning panel. The active message defaults
' lazily to the first list entry. Mouse handlers hit-test the button rectangles, update the hover
' and pressed flags and raise ClickClose, ClickUnlock or ClickLink. The panel handles close and
' unlock itself by removing the active message and raising MessageChanged.
#Region " Imports "

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D

Imports Ixleza.ERP
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.User
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Security

Imports Core
Imports Core.UX
Imports Core.UI
Imports Core.UI.EX
Imports Core.UI.Ex.Images

#End Region

Public Class IHeaderMessagePanel
	Inherits Control

#Region " Enum "

	Public Enum ButtonState
		base = 1
		hover = 2
		pressed = 3
	End Enum

	''' <summary>
	''' In this class the type picks the fill colour and icon in the paint handler and is passed to
	''' Translate to build the caption.
	''' </summary>
	Public Enum MessageTypes
		<Description("Informace")> _Info = 1
		<Description("Uzamčeno")> _Locked = 2
		<Description("Blokováno")> _Protected = 3
		<Description("Upozornění")> _Warning = 4
	End Enum

#End Region

#Region " Class "

	''' <summary>
	''' Holds a fixed caption, text and type, plus flags that choose which buttons the panel shows
	''' while this message is active.
	''' </summary>
	Public Class Message

#Region " Constructor "

		Public Sub New(ByVal Text As String, ByVal Type As MessageTypes)
			' The caption is computed once from the type and stored, so later reads return this
			' stored string.
			_Caption = Translate(Type)
			_Text = Text
			_Type = Type
		End Sub

#End Region

#Region " Properties "

		Private _Caption As String = ""
		Public ReadOnly Property Caption As String
			Get
				Return _Caption
			End Get
		End Property

		Private _Text As String = ""
		Public ReadOnly Property Text As String
			Get
				Return _Text
			End Get
		End Property

		Private _Type As MessageTypes = MessageTypes._Info
		Public ReadOnly Property Type As MessageTypes
			Get
				Return _Type
			End Get
		End Property

		''' <summary>
		''' Read by BtnUnlockRect and the paint handler; changing it does not trigger a repaint by
		''' itself, so the change shows on the next paint.
		''' </summary>
		Public Property UnlockButton As Boolean = False

		Public Property CloseButton As Boolean = False

		Public Property LinkButton As Boolean = False

#End Region

#Region " Internal Properties "

		Friend Property Closed As Boolean = False

		Friend Property Unlocked As Boolean = False

#End Region

	End Class

#End Region

#Region " Class "

	''' <summary>
	''' Because Add, Remove and Clear use Overloads rather than Overrides, calls made through a
	''' List(Of Message) or IList reference reach the base methods and skip the repaint and
	''' active-message bookkeeping.
	''' </summary>
	Public Class MessageList : Inherits List(Of Message) : Implements IDisposable

#Region " Constructor "

		Public Sub New(ByVal Owner As IHeaderMessagePanel)
			Me.Owner = Owner
		End Sub

#End Region

#Region " Fields "

		Private Owner As IHeaderMessagePanel = Nothing

		Private disposedValue As Boolean 'Ak sa deteguje nadbytocne volanie

#End Region

#Region " Methods "

		''' <summary> Redefinicia pridania zpravy pro vykresleni jako posledni </summary>
		Public Overloads Sub Add(ByVal Item As Message)
			' New items go to the end, so the active message stays the same unless the list was
			' empty, in which case the ActiveMessage getter will pick this item.
			MyBase.Add(Item)
			Owner.Invalidate()
		End Sub

		Public Overloads Sub Clear()
			' A nested class may write the owner's private field; doing so skips the setter's
			' Invalidate, and the single Invalidate below covers it.
			Owner.iActiveMessage = Nothing
			MyBase.Clear()
			Owner.Invalidate()
		End Sub

		''' <summary> Redefinicia odstraneni zpravy a nastaveni druhe jako aktivni </summary>
		Public Overloads Sub Remove(ByVal Item As Message)
			MyBase.Remove(Item)
			' The pointer is reset only when the removed item was active; the getter then falls
			' back to the first remaining message, or to Nothing if the list is now empty.
			If Owner.iActiveMessage Is Item Then Owner.ActiveMessage = Nothing
			Owner.Invalidate()
		End Sub

		''' <summary>
		''' Drops the owner reference and empties the list once; later calls do nothing because of
		''' disposedValue.
		''' </summary>
		Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
			If Not disposedValue Then
				If disposing Then
					Owner = Nothing
					' MyBase.Clear is used instead of the shadowing Clear, so disposal neither
					' touches the owner nor repaints.
					MyBase.Clear()
				End If
				disposedValue = True
			End If
		End Sub

		' Tento kod je nastaveny Visual Basic ako spravne implementovany vzor Disposable.
		Public Overloads Sub Dispose() Implements IDisposable.Dispose
			' Tu nemenite kod. Vkladajte vyssi kod na uvolnenie do Dispose(ByVal disposing As Boolean).
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub

#End Region

	End Class

#End Region

#Region " Events "

	''' <summary>
	''' Raised only after the close or unlock handlers remove the active message, not by direct list
	''' changes.
	''' </summary>
	Public Event MessageChanged()

#End Region

#Region " Properties "

	Private _Messages As New MessageList(Me)
	Public ReadOnly Property Messages As MessageList
		Get
			Return _Messages
		End Get
	End Property

	Private iActiveMessage As Message = Nothing
	''' <summary>
	''' Reading stores and returns Messages(0) when nothing is selected and the list is non-empty,
	''' so it returns Nothing only for an empty list; setting repaints.
	''' </summary>
	Private Property ActiveMessage As Message
		Get
			If (iActiveMessage Is Nothing) And (Messages.Count > 0) Then iActiveMessage = Messages(0)
			Return iActiveMessage
		End Get
		Set(value As Message)
			iActiveMessage = value
			Invalidate()
		End Set
	End Property

	Public Property Image() As Image = Nothing

	Public Property ImageSize() As Size = New Size(16, 16)

#End Region

#Region " Constructor "

	''' <summary> Vytvoreni zpravoveho panelu </summary>
	Public Sub New()
		' Transparent back colour support plus double-buffered painting done entirely in the Paint
		' handler; the width is only a starting size.
		SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
		Me.BackColor = Color.Transparent
		Me.Width = 34 ' Nastaveni rozmeru formu
	End Sub

#End Region

#Region " Events "

	Public Event ClickClose()
	Public Event ClickUnlock()
	Public Event ClickLink()

#End Region

#Region " Properties "

	Private Property BtnCloseHover As Boolean = False
	Private Property BtnClosePressed As Boolean = False
	Private ReadOnly Property BtnCloseRect As Rectangle
		Get
			' The close button takes the rightmost 30 pixels with a 1-pixel inset top and bottom,
			' e.g. Width 400, Height 26 gives X 370, Y 1, size 30x24. The zero rectangle returned
			' when it is hidden lets the unlock and link rectangles subtract a width of 0.
			If (ActiveMessage IsNot Nothing) AndAlso (ActiveMessage.CloseButton) Then Return New Rectangle(New Point(Width - 30, 1), New Size(30, Height - 2)) Else Return New Rectangle(0, 0, 0, 0)
		End Get
	End Property

	Private ReadOnly Property BtnUnlockWidth As Integer
		Get
			' Width is the measured label plus 6 pixels of padding; the font is a new instance on
			' every read, so it is disposed here.
			Using ibf As Font = BtnUnlockFont
				Return TextRenderer.MeasureText(BtnUnlockText, ibf).Width + 6
			End Using
		End Get
	End Property
	Private ReadOnly Property BtnUnlockText As String
		Get
			Return Texts.Unlock.Translate
		End Get
	End Property
	Private ReadOnly Property BtnUnlockFont As Font
		Get
			' Each read creates a new Font that the caller owns and must dispose, as every caller
			' in this class does with Using.
			Return New Font("Tahoma", 8.25)
		End Get
	End Property
	Private Property BtnUnlockHover As Boolean = False
	Private Property BtnUnlockPressed As Boolean = False
	Private ReadOnly Property BtnUnlockRect As Rectangle
		Get
			' Sits just left of the close button. Example: Width 400 and a label measuring 44 give
			' a width of 50; X is 400 - 50 - 30 = 320 with the close button shown, or 350 without
			' it.
			If (ActiveMessage IsNot Nothing) AndAlso (ActiveMessage.UnlockButton) Then Return New Rectangle(New Point(Width - BtnUnlockWidth - BtnCloseRect.Width, 1), New Size(BtnUnlockWidth, Height - 2)) Else Return New Rectangle(0, 0, 0, 0)
		End Get
	End Property

	Private ReadOnly Property BtnLinkWidth As Integer
		Get
			Using ibf As Font = BtnLinkFont
				Return TextRenderer.MeasureText(BtnLinkText, ibf).Width + 6
			End Using
		End Get
	End Property
	Private ReadOnly Property BtnLinkText As String
		Get
			Return Texts.Link.Translate
		End Get
	End Property
	Private ReadOnly Property BtnLinkFont As Font
		Get
			Return New Font("Tahoma", 8.25)
		End Get
	End Property
	Private Property BtnLinkHover As Boolean = False
	Private Property BtnLinkPressed As Boolean = False
	Private ReadOnly Property BtnLinkRect As Rectangle
		Get
			' Leftmost of the three buttons. Continuing the example with a link width of 36: X =
			' 400 - 36 - 50 - 30 = 284.
			If (ActiveMessage IsNot Nothing) AndAlso (ActiveMessage.LinkButton) Then Return New Rectangle(New Point(Width - BtnLinkWidth - BtnUnlockRect.Width - BtnCloseRect.Width, 1), New Size(BtnLinkWidth, Height - 2)) Else Return New Rectangle(0, 0, 0, 0)
		End Get
	End Property

#End Region

#Region " Handles "

#Region " Mouse "

	Private Sub me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		' Only the left button presses. The rectangles do not overlap, so the ElseIf chain picks
		' at most one. Events are raised synchronously, and the close and unlock handlers may
		' remove the active message before the repaint.
		If e.Button = Windows.Forms.MouseButtons.Left Then
			If BtnCloseRect.Contains(e.Location) Then
				BtnClosePressed = True
				RaiseEvent ClickClose()
			ElseIf BtnUnlockRect.Contains(e.Location) Then
				BtnUnlockPressed = True
				RaiseEvent ClickUnlock()
			ElseIf BtnLinkRect.Contains(e.Location) Then
				BtnLinkPressed = True
				RaiseEvent ClickLink()
			End If
			Invalidate()
		End If
	End Sub

	Private Sub me_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
		' Pressed flags are cleared for any mouse button, including a release outside the button
		' rectangles.
		BtnUnlockPressed = False
		BtnClosePressed = False
		BtnLinkPressed = False
		Invalidate()
	End Sub

	Private Sub me_MouseMove(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseMove
		' Hover is recomputed on every move from the cursor position converted to client
		' coordinates, not from the event arguments.
		BtnUnlockHover = False
		BtnCloseHover = False
		BtnLinkHover = False

		If BtnCloseRect.Contains(Me.PointToClient(Windows.Forms.Control.MousePosition)) Then
			If BtnCloseHover = False Then BtnCloseHover = True
		End If

		If BtnUnlockRect.Contains(Me.PointToClient(Windows.Forms.Control.MousePosition)) Then
			If BtnUnlockHover = False Then BtnUnlockHover = True
		End If

		If BtnLinkRect.Contains(Me.PointToClient(Windows.Forms.Control.MousePosition)) Then
			If BtnLinkHover = False Then BtnLinkHover = True
		End If

		Invalidate()
	End Sub

	Private Sub me_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
		' Clearing hover on leave keeps any button from staying highlighted.
		BtnUnlockHover = False
		BtnCloseHover = False
		BtnLinkHover = False

		Invalidate()
	End Sub

#End Region

#Region " Paint "

	Private Sub me_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		' Returning here ensures that ActiveMessage below is never Nothing, because the getter
		' falls back to the first message.
		If Messages.Count = 0 Then Exit Sub

		' *** Deklarace promennych
		Dim tbr As New Rectangle ' Text bar
		Dim fcl As Color = Color.Black
		Dim bcl As Color = Color.WhiteSmoke


		' Vybarveni cele plochy podle typu zpravy
		Select Case ActiveMessage.Type
			' Each type fills with its own colour and draws top and bottom border lines in a
			' colour derived by Shade from that fill; the text colour is black in all four cases.
			Case MessageTypes._Info
				fcl = Color.Black
				bcl = Color.LightSkyBlue
				Using tb As New SolidBrush(bcl)
					' Only the invalidated clip region is filled, while the border lines span the
					' full width.
					e.Graphics.FillRectangle(tb, e.ClipRectangle)
				End Using
				Using pn As New Pen(bcl.Shade(-25))
					e.Graphics.DrawLine(pn, 0, 0, Me.Width, 0)
					e.Graphics.DrawLine(pn, 0, Me.Height - 1, Me.Width, Me.Height - 1)
				End Using
			Case MessageTypes._Warning
				fcl = Color.Black
				bcl = Color.LightCoral
				Using tb As New SolidBrush(bcl)
					e.Graphics.FillRectangle(tb, e.ClipRectangle)
				End Using
				Using pn As New Pen(bcl.Shade(-25))
					e.Graphics.DrawLine(pn, 0, 0, Me.Width, 0)
					e.Graphics.DrawLine(pn, 0, Me.Height - 1, Me.Width, Me.Height - 1)
				End Using
			Case MessageTypes._Protected
				fcl = Color.Black
				bcl = Color.MediumTurquoise
				Using tb As New SolidBrush(bcl)
					e.Graphics.FillRectangle(tb, e.ClipRectangle)
				End Using
				Using pn As New Pen(bcl.Shade(-25))
					e.Graphics.DrawLine(pn, 0, 0, Me.Width, 0)
					e.Graphics.DrawLine(pn, 0, Me.Height - 1, Me.Width, Me.Height - 1)
				End Using
			Case MessageTypes._Locked
				fcl = Color.Black
				bcl = Color.Khaki
				Using tb As New SolidBrush(bcl)
					e.Graphics.FillRectangle(tb, e.ClipRectangle)
				End Using
				Using pn As New Pen(bcl.Shade(-25))
					e.Graphics.DrawLine(pn, 0, 0, Me.Width, 0)
					e.Graphics.DrawLine(pn, 0, Me.Height - 1, Me.Width, Me.Height - 1)
				End Using
		End Select

		' mnm stays a zero rectangle, so the icon is placed at X 15, Y 5, size 16x16.
		Dim mnm As New Rectangle ' Menu Minimize

		' Zjisteni prostoru pro minimalizacni tlacitko
		If Messages.Count > 1 Then
		End If

		' Ikona zpravy
		Dim icr As New Rectangle(mnm.X + mnm.Width + 15, 5, 16, 16)

		' Vytvoreni textoveho obdelniku
		tbr = New Rectangle(New Point(icr.X + icr.Width + 10, 4), New Size(e.ClipRectangle.Width - (icr.X + icr.Width + 5) - 50, Me.Height - 8))
		' The text bar set above starts 10 pixels right of the icon, at X 15 + 16 + 10 = 41 and Y
		' 4. Its width is the clip width minus 36 minus 50, e.g. 400 - 86 = 314, and its height is
		' Height - 8.
		Using pfc As New Pen(fcl)

			' Vytvoreni fontu
			Using ftb As New Font("Calibri", 10, FontStyle.Bold, GraphicsUnit.Point), ftr As New Font("Calibri", 10, FontStyle.Regular, GraphicsUnit.Point)

				' Nastaveni vypisovani textu
				e.Graphics.TextRenderingHint = ConfigurationUser(Of Ixleza.ERP.Config.User.UI).O().TextRendering
				' WordEllipsis trims overflowing text with an ellipsis, and VerticalCenter centres
				' it within the bar height.
				Dim ftf As TextFormatFlags = TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter

				' Vykresleni ikony zpravy
				Select Case ActiveMessage.Type
					' _Protected and _Locked share the lock icon; only the fill colour tells them
					' apart.
					Case MessageTypes._Info
						Using img As Drawing.Bitmap = My.Resources.info_gray_16
							e.Graphics.DrawImage(img, icr)
						End Using
					Case MessageTypes._Warning
						Using img As Drawing.Bitmap = My.Resources.warn_spec_16
							e.Graphics.DrawImage(img, icr)
						End Using
					Case MessageTypes._Protected
						Using img As Drawing.Bitmap = My.Resources.security_lock
							e.Graphics.DrawImage(img, icr)
						End Using
					Case MessageTypes._Locked
						Using img As Drawing.Bitmap = My.Resources.security_lock
							e.Graphics.DrawImage(img, icr)
						End Using
				End Select

				' Zjisteni rozmeru obdelniku titulku zpravy
				Dim tcr As New Rectangle()
				' The caption rectangle starts at the text bar origin and takes the bold-font
				' width; when the message text is empty it stays a zero rectangle.
				If ActiveMessage.Text.Length > 0 Then
					Dim tcw As Integer = TextRenderer.MeasureText(ActiveMessage.Caption, ftb).Width
					tcr = New Rectangle(tbr.X, tbr.Y, tcw, tbr.Height)
				End If

				' Vykresleni titulku zpravy
				TextRenderer.DrawText(e.Graphics, ActiveMessage.Caption, ftb, tcr, fcl, ftf)

				' Zjisteni rozmeru obdelniku zpravy
				Dim trw As Integer = TextRenderer.MeasureText(ActiveMessage.Text, ftb).Width
				Dim trc As New Rectangle()
				' The text starts right after the caption and is trimmed to end at the leftmost
				' visible button. Example: a caption at X 41 that is 60 wide puts the text at 101;
				' a width of 250 would end at 351, past a link button at 284, so the width becomes
				' 284 - 101 = 183.
				If ActiveMessage.Text.Length > 0 Then
					trc = New Rectangle(tcr.X + tcr.Width, tcr.Y, trw, tcr.Height)
					' Overeni sirky. Prekryvani tlacitek
					If BtnLinkRect.Width > 0 Then
						If trc.X + trc.Width > BtnLinkRect.X Then trc.Width = BtnLinkRect.X - trc.X
					ElseIf BtnUnlockRect.Width > 0 Then
						If trc.X + trc.Width > BtnUnlockRect.X Then trc.Width = BtnUnlockRect.X - trc.X
					ElseIf BtnCloseRect.Width > 0 Then
						If trc.X + trc.Width > BtnCloseRect.X Then trc.Width = BtnCloseRect.X - trc.X
					End If
				End If

				' Vykresleni zpravy
				TextRenderer.DrawText(e.Graphics, ActiveMessage.Text, ftr, trc, fcl, ftf)
			End Using
		End Using

		' Vykresleni tlacitka zavreni
		If ActiveMessage.CloseButton Then
			' Pressed draws a white overlay at alpha 90 and shifts the cross one pixel right and
			' down from the hover position; hover uses alpha 75; the normal state draws only the
			' plain cross.
			Dim crc As Rectangle = BtnCloseRect

			If BtnClosePressed Then
				Using br As New SolidBrush(Color.FromArgb(90, 255, 255, 255))
					Using img As Drawing.Image = My.Resources.S_cross_hov
						e.Graphics.FillRectangle(br, crc)
						e.Graphics.DrawImage(img, crc.X + 13, crc.Y + 10, 7, 7)
					End Using
				End Using
			Else
				If BtnCloseHover Then
					Using br As New SolidBrush(Color.FromArgb(75, 255, 255, 255))
						Using img As Drawing.Image = My.Resources.S_cross_hov
							e.Graphics.FillRectangle(br, crc)
							e.Graphics.DrawImage(img, crc.X + 12, crc.Y + 9, 7, 7)
						End Using
					End Using
				Else
					Using br As New SolidBrush(Color.WhiteSmoke)
						Using img As Drawing.Image = My.Resources.S_cross
							e.Graphics.DrawImage(img, crc.X + 12, crc.Y + 9, 7, 7)
						End Using
					End Using
				End If
			End If
		End If

		' Vykresleni tlacitka odemknuti
		If ActiveMessage.UnlockButton Then
			' The hint and flags are set again because the earlier ones were scoped to the text
			' block; HorizontalCenter centres the label in the button.
			e.Graphics.TextRenderingHint = ConfigurationUser(Of Ixleza.ERP.Config.User.UI).O().TextRendering
			Dim ftf As TextFormatFlags = TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter

			Dim bcr As Rectangle = BtnUnlockRect

			' Pressed and hover overlay the button with translucent white (alpha 90 and 75) before
			' drawing the label; otherwise only the label is drawn.
			If BtnUnlockPressed Then
				Using br As New SolidBrush(Color.FromArgb(90, 255, 255, 255))
					Using ft As Font = BtnUnlockFont
						e.Graphics.FillRectangle(br, bcr)
						TextRenderer.DrawText(e.Graphics, BtnUnlockText, ft, bcr, Color.Black, ftf)
					End Using
				End Using
			Else
				If BtnUnlockHover Then
					Using br As New SolidBrush(Color.FromArgb(75, 255, 255, 255))
						Using ft As Font = BtnUnlockFont
							e.Graphics.FillRectangle(br, bcr)
							TextRenderer.DrawText(e.Graphics, BtnUnlockText, ft, bcr, Color.Black, ftf)
						End Using
					End Using
				Else
					Using br As New SolidBrush(Color.FromArgb(90, 255, 255, 255))
						Using ft As Font = BtnUnlockFont
							TextRenderer.DrawText(e.Graphics, BtnUnlockText, ft, bcr, Color.Black, ftf)
						End Using
					End Using
				End If
			End If
		End If

		' Vykresleni tlacitka odkaz
		If ActiveMessage.LinkButton Then
			e.Graphics.TextRenderingHint = ConfigurationUser(Of Ixleza.ERP.Config.User.UI).O().TextRendering
			Dim ftf As TextFormatFlags = TextFormatFlags.WordEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter

			' The link button uses the same three states as the unlock button, with its own
			' rectangle and label.
			Dim bcr As Rectangle = BtnLinkRect

			If BtnLinkPressed Then
				Using br As New SolidBrush(Color.FromArgb(90, 255, 255, 255))
					Using ft As Font = BtnLinkFont
						e.Graphics.FillRectangle(br, bcr)
						TextRenderer.DrawText(e.Graphics, BtnLinkText, ft, bcr, Color.Black, ftf)
					End Using
				End Using
			Else
				If BtnLinkHover Then
					Using br As New SolidBrush(Color.FromArgb(75, 255, 255, 255))
						Using ft As Font = BtnLinkFont
							e.Graphics.FillRectangle(br, bcr)
							TextRenderer.DrawText(e.Graphics, BtnLinkText, ft, bcr, Color.Black, ftf)
						End Using
					End Using
				Else
					Using br As New SolidBrush(Color.FromArgb(90, 255, 255, 255))
						Using ft As Font = BtnLinkFont
							TextRenderer.DrawText(e.Graphics, BtnLinkText, ft, bcr, Color.Black, ftf)
						End Using
					End Using
				End If
			End If
		End If
	End Sub

#End Region

#End Region

#Region " Internal Methods "

	''' <summary>
	''' Shadows the base Click, so subscribers see only left-button clicks.
	''' </summary>
	Public Shadows Event Click(ByVal sender As Object, ByVal e As EventArgs)

	Private Sub me_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
		Dim eM As MouseEventArgs = DirectCast(e, MouseEventArgs)
		If eM.Button = Windows.Forms.MouseButtons.Left Then
			RaiseEvent Click(sender, e)
		End If
	End Sub

#End Region

#Region " Handle "

	''' <summary>
	''' Closing discards the active message; the next one, if any, becomes active.
	''' </summary>
	Private Sub IHeaderMessagePanel_ClickClose() Handles Me.ClickClose
		RemoveCurrentMessage()
	End Sub

	Private Sub IHeaderMessagePanel_ClickUnlock() Handles Me.ClickUnlock
		' Unlocking proceeds only when the parent is an IFormHeader with a ParentForm set;
		' otherwise nothing happens and the message stays.
		If TypeOf Me.Parent Is IFormHeader Then
			If DirectCast(Me.Parent, IFormHeader).ParentForm IsNot Nothing Then
				DirectCast(Me.Parent, IFormHeader).ParentForm.RaiseUnlockRequest()

				' Odstraneni aktualni zpravy ze zaznamu
				RemoveCurrentMessage()
			End If
		End If
	End Sub

	''' <summary>
	''' Removes whatever ActiveMessage currently yields, then selects the first remaining message
	''' and notifies listeners. With a single message the list ends empty, so the next paint exits
	''' early and the panel shows nothing.
	''' </summary>
	Private Sub RemoveCurrentMessage()
		Messages.Remove(ActiveMessage)
		If Messages.Count > 0 Then ActiveMessage = Messages(0)

		RaiseEvent MessageChanged()
		Invalidate()
	End Sub

	Private Sub IHeaderMessagePanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
		' The list is released together with the control and drops its owner reference.
		Messages.Dispose()
	End Sub

#End Region

End Class
