' Shared helpers that turn catalog strings into display text: a year-month becomes "YYYY.MM", and
' a capacity is divided by 100 to one decimal.
Imports Ixleza.ElvaLia.Extensions.TypeExtensions

Friend Class Utils

	Public Shared Function ReformatContructionDate(d As String) As String
		If d IsNot Nothing AndAlso d <> "" AndAlso d > 0 Then
			' "200503" becomes "2005.03".
			Return Left(d, 4) & "." & d.Substring(4, 2)
		Else
			Return "(now)"
		End If
	End Function

	Public Shared Function ReformatCapacityLiter(d As String) As String
		If d IsNot Nothing AndAlso d.ToDouble() > 0 Then
			' "160" gives "1.6".
			Return (d / 100).ToString("#0.0")
		Else
			Return ""
		End If
	End Function

End Class
