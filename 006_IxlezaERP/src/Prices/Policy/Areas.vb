' Reads price areas from GLOBAL_PriceAreas and puts area -1, which stands for the base area, at
' the head of each list. Name formats one area for display, and ListOfPriceAreas pairs the IDs
' with translated names.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture.Translation

Namespace Prices.Policy
	''' PRICE AREAS
	Public Class Areas
		Public Shared Function List() As List(Of Integer)
			Dim AreaList As New List(Of Integer)
			' -1 is added first so the base area always leads. The Contains check keeps a database
			' ID from appearing twice.
			AreaList.Add(-1)
			Using cmd As New SQLCommand("SELECT ID from GLOBAL_PriceAreas with (nolock) ORDER BY ID")
				For Each value In cmd.ExecuteList()
					If Not AreaList.Contains(value) Then AreaList.Add(value)
				Next
			End Using
			Return AreaList
		End Function

		Public Shared ReadOnly Property Name(ID As Integer) As String
			Get
				' Any ID below 1 is shown as the base area without querying. A found row gives the
				' ID padded to three digits plus the trimmed name, so 7 becomes "007 - name". A
				' missing row gives the not-exist text, and a failed query is logged and returns
				' an empty string.
				If ID < 1 Then Return Translator.TranslateObject("UNIVERSAL", "BASEPRICEAREA",
																"(základní)")
				Try
					Using cmd As New SQLCommand("SELECT ID, " & SQLTranslator.TSQLDynamic("Nazev") & " as Nazev from GLOBAL_PriceAreas with (nolock) where ID=" & ID)
						Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
						reader = cmd.ExecuteReader()
						If reader.Read() Then
							Return reader("ID").ToString.ToInt32.ToString("#000") & " - " & reader("Nazev").ToString.Trim
						Else
							Return Translator.TranslateObject("UNIVERSAL", "PRICEAREANOEXIST",
															"(region neexistuje)")
						End If
					End Using
				Catch ex As Exception
					Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try
			End Get
		End Property


		Public Shared Function ListOfPriceAreas() As Dictionary(Of Integer, String)
			Dim Areas As New Dictionary(Of Integer, String)
			' Entries follow the query's ID order, after the -1 base entry.
			Areas.Add(-1, Translator.TranslateObject("(základní)"))
			Using Cmd As New SQLCommand
				Dim Q As New Database.Query
				Q.Append(" SELECT	    ID                                              ID, ")
				Q.Append("			    " & SQLTranslator.TSQLDynamic("Nazev") & "      Nazev  ")
				Q.Append(" FROM	    GLOBAL_PriceAreas       with (nolock) ")
				Q.Append(" ORDER BY    ID")
				Cmd.CommandText = Q.Text
				While Cmd.Read()
					Areas.Add(Cmd.ReadInt32("ID"), Cmd.ReadString("Nazev"))
				End While
			End Using
			Return Areas
		End Function

	End Class
End Namespace
