' Reads a cash receipt's number and print flags from the database by document ID, and can set its
' fiscal-printed flag.
Imports Ixleza.ERP.CashDesk
Imports Ixleza.ElvaLia.SQLClient

Namespace CashDesk

	Public Class CashDocument

		Public Shared ReadOnly Property Number(ID As Integer) As String
			Get
				Using Command As New SQLCommand("SELECT Cislo FROM DOKLADY_PrijmoveDoklady with (nolock) WHERE ID=" & ID)
					' The stored number is returned with its padding trimmed.
					Return Command.ScalarString.Trim
				End Using
			End Get
		End Property

		Public Shared Property TisknutoFM(ID As Integer) As Boolean
			Get
				Using Command As New SQLCommand("SELECT PrintedOnFiskal FROM DOKLADY_PrijmoveDoklady WITH (NOLOCK) WHERE ID=" & ID)
					' Only a stored value of exactly 1 reads as printed.
					Return Command.ScalarInt32 = 1
				End Using
			End Get
			Set(Value As Boolean)
				' Stores the flag as 1 or 0.
				Using Command As New SQLCommand("UPDATE DOKLADY_PrijmoveDoklady SET PrintedOnFiskal=" & If(Value, 1, 0) & " WHERE ID=" & ID & "")
					Command.ExecuteNonQuery()
				End Using
			End Set
		End Property

		Public Shared ReadOnly Property TisknutoEET(ID As Integer) As Boolean
			Get
				' Only EET records with TypDokladu=1 are considered.
				Using Command As New SQLCommand("SELECT SendSuccess FROM CS_EET_Trzby WITH (NOLOCK) WHERE TypDokladu=1 AND ID_Doklad=" & ID)
					' Matches "TRUE" regardless of case and surrounding spaces, so "True" also
					' counts as sent.
					Return (Command.ScalarString.Trim.ToUpper = "TRUE")
				End Using
			End Get
		End Property

	End Class

End Namespace
