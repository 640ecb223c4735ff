Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia

Namespace Security.Network
''' <summary>
''' Blocked IP addresses, kept in SHOP_BlackList.
''' </summary>
Public Class IPBlackList


#Region "Is SPAMMER"
	''' <summary>
	''' Přidá IP adresu na černou listinu
	''' </summary>
	Public Shared Function Add(ByVal IPAddress As String) As Integer
		' Returns the new row ID, or -1 when the address is already listed or an error occurred.
		Try
			'nejprve zkontroluju, jestli uz se neulozila drive
			If Contains(IPAddress) = False Then
				Using Cmd As New SQLClient.SQLCommand
					' The row is created first by Table.AddRow and only then given its address by
					' the UPDATE.
					Dim NewID As Integer = CInt(Table.AddRow("SHOP_BlackList"))
					Cmd.CommandText = "UPDATE SHOP_BlackList SET IPAdresa = " & Cmd.AddParameter("IPAdresa", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLString(IPAddress, 20)) & " WHERE ID=" & CStr(NewID)
					Cmd.ExecuteNonQuery()
					Return NewID
				End Using
			End If
			Return -1
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			Return -1
		End Try
	End Function

	''' <summary>
	''' Odebere z černé listiny danou ip adresu
	''' </summary>
	Public Shared Sub Remove(ByVal IPAddress As String)
		Try
			Using Cmd As New SQLClient.SQLCommand
				' Deletes every row holding this address, not just one.
				Cmd.CommandText = "DELETE SHOP_BlackList where IPAdresa = " & Cmd.AddParameter("IPAdresa", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLString(IPAddress, 20)) & " "
				Cmd.ExecuteNonQuery(SQLClient.RegularQueries.NoLock)
			End Using
		Catch Ex As Exception
			Errors.Logger.LogEx(Ex, Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	''' <summary>
	''' Vrací True/False podle toho, je-li zadana IP na černé listině
	''' </summary>
	Public Shared Function Contains(ByVal IPAddress As String) As Boolean
		Try
			Using Cmd As New SQLClient.SQLCommand
				Cmd.CommandText = "SELECT count(*) FROM SHOP_BlackList with (nolock) where IPAdresa = " & Cmd.AddParameter("IPAdresa", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLString(IPAddress, 20)) & " "
				' Any row with the address counts. On error it returns False, so Add goes on to
				' insert.
				Return Cmd.ExecuteScalar(SQLClient.RegularQueries.NoLock).ToString().ToInt32() > 0
			End Using
		Catch Ex As Exception
			Errors.Logger.LogEx(Ex, Reflection.MethodBase.GetCurrentMethod())
			Return False
		End Try
	End Function

	''' <summary>
	''' Filters by partner only when WithConditions is True and PartnerID is positive; otherwise it
	''' lists all rows. It returns query text, not data.
	''' </summary>
	Public Shared Function SQLSelect(ByVal PartnerID As Integer, ByVal WithConditions As Boolean)
		Dim SQL As New Query
		'vstupni selecty
		SQL.Append("	SELECT		ID, ")
		SQL.Append("				IPAdresa ")
		SQL.Append("	FROM		SHOP_BlackList		with (nolock)")
		If WithConditions = True Then
			If PartnerID > 0 Then
				SQL.Append("	WHERE		IDPartner = " & CStr(PartnerID))
			End If
		End If
		Return SQL.Text
	End Function

	''' <summary>
	'''  vraci Ip adresu podle zadaneho ID z tabulky BlackList
	''' </summary>
	Public Shared Function GetIPAddressByID(ByVal ID As Integer) As String
		Using Cmd As New SQLClient.SQLCommand("SELECT IPAdresa FROM SHOP_BlackList with (nolock) where ID = " & CStr(ID))
			Return Cmd.ScalarString().Trim()
		End Using
	End Function

	''' <summary>
	''' vraci seznam IP adres z tabulky BlackList
	''' </summary>
	Public Shared Function GetListOfIpAddress(ByVal PartnerID As Integer, ByVal WithConditions As Boolean) As Dictionary(Of Integer, String)
		Dim rsk As New Dictionary(Of Integer, String)
		Using Cmd As New SQLClient.SQLCommand
			'vstupni selecty
			Dim rdr As SqlDataReader = Nothing
			Cmd.CommandText = SQLSelect(PartnerID, WithConditions)

			rdr = Cmd.ExecuteReader()
			While rdr.Read()
				Dim ID As Integer = CType(rdr("ID"), Integer)
				Dim stip As String = rdr("IPAdresa").ToString().Trim()
				' Addresses are trimmed. Dictionary.Add throws on a repeated ID.
				rsk.Add(ID, stip)
			End While
			rdr.Close()
		End Using
		' end Using SQL
		Return rsk
	End Function

	''' <summary>
	''' Odstran ip adresu z Blacklistu
	''' </summary>
	Public Shared Sub RemoveByID(ByVal ID As Integer)
		RemoveByIDs(New List(Of Integer) From {ID})
	End Sub

	''' <summary>
	''' Odstran ip adresy z Blacklistu
	''' </summary>
	Public Shared Sub RemoveByIDs(ByVal IDs As List(Of Integer))
		' An empty list sends no statement.
		If IDs.Count = 0 Then Exit Sub

		Using Cmd As New SQLClient.SQLCommand
			' IDs are passed as a one-column table rather than written into the text.
			Cmd.CommandText = "DELETE SHOP_BlackList WHERE ID IN (SELECT ID FROM " & Cmd.Bulk.Add1ColumnTable("IDs", "ID", IDs) & ")"
			Cmd.ExecuteNonQuery()
		End Using
	End Sub

#End Region

End Class
End Namespace
