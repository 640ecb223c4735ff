Imports Ixleza.ERP.Errors

Namespace General.ProgressPanel
	''' <summary>
	''' Holds one part per status, kept in status order by the SortedList. The totals and shares
	''' below are all computed from these parts.
	''' </summary>
	Public Class ProgressBar : Implements IDisposable

		''' <summary>neu</summary>
		Public Property ProgressBarParts As New SortedList(Of ProgressStatusTypes, ProgressBarPart)

		''' <summary>neu</summary>
		Public ReadOnly Property TotalNumberOfItems As Integer
			Get
				' Any failure is logged and reported as 0, so callers cannot tell a failed sum
				' from an empty bar.
				Try
					Dim R As Integer = 0
					For Each BP As ProgressBarPart In ProgressBarParts.Values
						R += BP.NumberOfItems
					Next
					Return R
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return 0
				End Try
			End Get
		End Property

		''' <summary>neu</summary>
		Public ReadOnly Property TotalQuantity As Double
			Get
				Try
					Dim R As Double = 0
					For Each BP As ProgressBarPart In ProgressBarParts.Values
						R += BP.Quantity
					Next
					Return R
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return 0.0
				End Try
			End Get
		End Property

		''' <summary>neu</summary>
		Public Function NumberOfItems(Status As ProgressStatusTypes) As Integer
			' A status with no part counts as zero rather than throwing.
			If Not ProgressBarParts.ContainsKey(Status) Then
				Return 0
			Else
				Return ProgressBarParts(Status).NumberOfItems
			End If
		End Function

		''' <summary>neu</summary>
		Public Function Quantity(Status As ProgressStatusTypes) As Double
			If Not ProgressBarParts.ContainsKey(Status) Then
				Return 0.0
			Else
				Return ProgressBarParts(Status).Quantity
			End If
		End Function

		''' <summary>neu</summary>
		Public Function PercentageNumberOfItems(Status As ProgressStatusTypes) As Double
			If Not ProgressBarParts.ContainsKey(Status) Then
				Return 0.0
			Else
				Dim I As Integer = TotalNumberOfItems
				' Guards against dividing by zero when the bar has no items.
				If I > 0 Then
					' Returns a fraction from 0 to 1, not a value out of 100. For example, 3 of 12
					' items gives 0.25.
					Return ProgressBarParts(Status).NumberOfItems / I
				Else
					Return 0.0
				End If
			End If
		End Function

		''' <summary>neu</summary>
		Public Function PercentageQuantity(Status As ProgressStatusTypes) As Double
			If Not ProgressBarParts.ContainsKey(Status) Then
				Return 0.0
			Else
				Dim I As Double = TotalQuantity
				If I > 0 Then
					Return ProgressBarParts(Status).Quantity / I
				Else
					Return 0.0
				End If
			End If
		End Function

		Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

		' IDisposable
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
				End If

				' The bar owns its parts and disposes each one, so a part must not be shared with
				' another bar.
				If ProgressBarParts IsNot Nothing Then
					For Each P In ProgressBarParts.Values
						P.Dispose()
					Next
					ProgressBarParts.Clear()
					ProgressBarParts = Nothing
				End If

				' Set last so that a second Dispose call does nothing.
				Me.disposedValue = True
			End If
		End Sub

		' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
		Public Sub Dispose() Implements IDisposable.Dispose
			' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) oben ein.
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
	End Class


	Public Class ProgressBarPart : Implements IDisposable

		''' <summary>neu</summary>
		Public Property Status As ProgressStatusTypes = ProgressStatusTypes.NotStarted
		''' <summary>neu</summary>
		Public Property NumberOfItems As Integer = 0
		''' <summary>neu</summary>
		Public Property Quantity As Double = 0.0

		Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

		' IDisposable
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
				End If

				Me.disposedValue = True
			End If
		End Sub

		' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
		Public Sub Dispose() Implements IDisposable.Dispose
			' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) oben ein.
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
	End Class
End Namespace
