' Looks up branch data by IDPoddoprava: the branch ID is that number as text, and the ZIP code is
' read from the branch table.
Imports Ixleza.ElvaLia.Base
Imports Ixleza.ElvaLia.SQLClient
Imports System

Namespace Transportation.Balikovna
Public Class Balikovna

	Public Shared ReadOnly Property GetBranchID(ByVal IDPoddoprava As Integer) As String
		Get
			Return IDPoddoprava.ToString
		End Get
	End Property

	Public Shared ReadOnly Property GetZIPCode(ByVal IDPoddoprava As Integer) As String
		Get
			Using SQLCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
				SQLCmd.CommandText = "SELECT ZIPCode FROM DOPRAVA_CIS_Balikovna_Branches with (nolock) WHERE ID=" & IDPoddoprava


				' Spaces are removed, so "110 00" becomes "11000".
				Return SQLCmd.ScalarString("").Replace(" ", "").Trim()
			End Using
		End Get

	End Property

End Class
End Namespace
