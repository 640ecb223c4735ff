' Maintains a whitelist table of IP addresses in the internal database. Add inserts an address
' only if it is absent, Remove deletes it, Contains counts matches, and GetListOfIpAddress reads
' all rows through the query text from SQLSelect. Add, Remove and Contains log exceptions and
' return normally, and Contains then returns False.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Base
Imports Ixleza.ElvaLia.SQLClient
Imports System.Reflection

Namespace Security.Network
Public Class IPWhiteList

	Public Shared Sub Remove(ByVal IPAddress As String)
		Try
			' Nothing becomes an empty string, and single quotes are doubled so the value stays
			' inside the SQL string literal.
			Dim ip As String = If(IPAddress, "").Replace("'", "''")
			Using SQLCmd = New SQLCommand("DELETE SHOP_WhiteList where IP = '" & ip & "'")
				SQLCmd.ExecuteNonQuery(DataSourceType.Internal)
			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Shared Sub Add(ByVal IPAddress As String)
		Try
			Dim ip As String = If(IPAddress, "").Replace("'", "''")
			' The existence check and the insert run in one batch, so repeated calls with the same
			' address leave one row.
			Using SQLCmd = New SQLCommand("IF Not EXISTS (SELECT * FROM SHOP_WhiteList with (nolock) where IP = '" & ip & "') BEGIN    INSERT INTO SHOP_WhiteList (IP, DateAdded) SELECT  '" & ip & "', GetDate()   END ")
				SQLCmd.ExecuteNonQuery(DataSourceType.Internal)
			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Public Shared Function Contains(ByVal IPAddress As String) As Boolean
		Try
			Dim ip As String = If(IPAddress, "").Replace("'", "''")
			Using SQLCmd = New SQLCommand("SELECT count(*) FROM SHOP_WhiteList with (nolock) where IP = '" & ip & "' ")

				Return SQLCmd.ExecuteScalar(DataSourceType.Internal).ToString.ToInt32 > 0
			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
			Return False
		End Try
	End Function

	Public Shared Function SQLSelect()
		Dim sql As New Query

		' IP is aliased as ID, which is the column name GetListOfIpAddress reads.
		sql.Append("	SELECT		IP              ID, ")
		sql.Append("				DateAdded       DateAdded ")
		sql.Append("	FROM		SHOP_WhiteList		with (nolock)")

		Return sql.Text
	End Function

	Public Shared Function GetListOfIpAddress() As Dictionary(Of String, Date)
		Dim lst As New Dictionary(Of String, Date)

		Using SqlCmd As New SQLCommand()

			Dim dataReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
			SqlCmd.CommandText = SQLSelect()
			dataReader = SqlCmd.ExecuteReader()

			Dim ipId As String
			Dim dtAdded As Date
			Do While dataReader.Read()
				ipId = dataReader("ID")
				dtAdded = dataReader("DateAdded")

				' Dictionary.Add throws on a repeated IP, and with no Try here the exception
				' reaches the caller.
				lst.Add(ipId, dtAdded)
			Loop
			dataReader.Close()
		End Using

		Return lst
	End Function
	End Class
End Namespace
