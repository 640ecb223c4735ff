' Collects error and warning messages in two lists, keeps separate free log text, and renders
' everything as dash-framed blocks for display. HasErrorsOrWarnings and both formatters read the
' lists directly, so they rely on the constructor having created them.
Namespace Logistics.Logging
	''' <summary>
	''' Class for storing Error logs
	''' </summary>
	Public Class LogClass
		''' <summary>
		''' Setting the backing fields makes Count work on a fresh instance. If a list is later
		''' replaced with Nothing through its setter, HasErrorsOrWarnings and the formatters throw.
		''' </summary>
		Public Sub New()
			_LogErrors = New List(Of String)
			_LogWarnings = New List(Of String)
			_Log = ""
		End Sub
		Public Property LogErrors() As List(Of String)
		Public Property LogWarnings() As List(Of String)
		Public Property Log() As String
		Public ReadOnly Property HasErrorsOrWarnings() As Boolean
			Get
				' A log that holds only Log text still reports False.
				Return _LogErrors.Count + _LogWarnings.Count > 0
			End Get
		End Property
		''' <summary>
		''' Puts all errors and warnings to string for simple showing
		''' </summary>
		''' <returns>Errors and Warnings in string format</returns>
		Public Function ToStringErrorsAndWarnings() As String
			Dim ErrorsInString = String.Join(Environment.NewLine, _LogErrors)
			Dim WarningsInString = String.Join(Environment.NewLine, _LogWarnings)
			Dim Result = ""
			' Example: two errors and no warnings give the header with "2 ERRORS", the two
			' messages on separate lines and a closing dash line. Empty lists give an empty
			' string.
			If _LogErrors.Count > 0 Then
				Result &= "--------------------------- " & _LogErrors.Count & " ERRORS ---------------------------"
				For Each Item In _LogErrors
					Result &= Environment.NewLine & Item
				Next
				Result &= Environment.NewLine & "----------------------------------------------------------------"
			End If
			If _LogWarnings.Count > 0 Then
				' The warning block starts on a new line only when an error block comes before it.
				If Result <> "" Then Result &= Environment.NewLine
				Result &= "--------------------------- " & _LogWarnings.Count & " WARNINGS -------------------------"
				For Each Item In _LogWarnings
					Result &= Environment.NewLine & Item
				Next
				Result &= Environment.NewLine & "----------------------------------------------------------------"
			End If
			Return Result
		End Function
		Public Overrides Function ToString() As String
			Dim ErrorsInString = String.Join(Environment.NewLine, _LogErrors)
			Dim WarningsInString = String.Join(Environment.NewLine, _LogWarnings)
			Dim Result = ""
			If _LogErrors.Count > 0 Then
				Result &= "--------------------------- " & _LogErrors.Count & " ERRORS ---------------------------"
				For Each Item In _LogErrors
					Result &= Environment.NewLine & Item
				Next
				Result &= Environment.NewLine & "----------------------------------------------------------------"
			End If
			If _LogWarnings.Count > 0 Then
				If Result <> "" Then Result &= Environment.NewLine
				Result &= "--------------------------- " & _LogWarnings.Count & " WARNINGS -------------------------"
				For Each Item In _LogWarnings
					Result &= Environment.NewLine & Item
				Next
				Result &= Environment.NewLine & "----------------------------------------------------------------"
			End If
			' Log is appended after a line break even when there are no errors or warnings. With
			' empty lists and Log "done", the result is a newline followed by "done".
			Result &= Environment.NewLine & _Log
			Return Result
		End Function
	End Class
End Namespace
