' Keeps a comma-separated GTU code text for each document in DOKLADY_CustomInfo, and can also
' build that text from the document's items. The getter reads the stored column, and the setter
' updates or inserts the row for the document. GetGTUCodesFromItems uses a two-part query: for
' items of type 1 the code comes from the parent of a level-2 product, and for items of type 2 it
' comes from the level-1 record itself. The distinct codes are then joined with commas.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Accounting.PL_SpecialCodes
Public Class GTUCodes

	''' <summary>
	''' Get the GTU codes entry for a specific document
	''' </summary>
	''' <param name="IDDoklad"></param>
	''' <remarks></remarks>
	Public Shared ReadOnly Property GetGTUCodes(ByVal IDDoklad As Integer) As String
		Get
			Try
				Using SQLCommand As New SQLCommand("SELECT GTUCodes FROM DOKLADY_CustomInfo with (nolock) WHERE ID_Doklad=" & IDDoklad)
					Return SQLCommand.ScalarString("")
				End Using
			Catch Exc As Exception
				' The getter never throws: a failed query is logged and gives an empty string, the
				' same as an unset entry.
				Logger.LogEx(Exc, System.Reflection.MethodBase.GetCurrentMethod)
				Return ""
			End Try
		End Get
	End Property

	''' <summary>
	''' Set the GTU codes entry for a specific document
	''' </summary>
	''' <param name="IDDoklad">ID of document</param>
	''' <remarks></remarks>
	Public Shared WriteOnly Property SetGTUCodes(ByVal IDDoklad As Integer) As String
		Set(ByVal value As String)
			Try
				Using SQLCommand As New SQLCommand
					' This is an update-or-insert. A new row's ID is the current largest ID plus
					' one (largest 41 gives 42), read under updlock and holdlock. Both branches
					' write the value after it passes through CorrectSQLString.
					SQLCommand.CommandText = "
 IF EXISTS(select ID from DOKLADY_CustomInfo with(nolock) where ID_Doklad = " & IDDoklad & ") 
     BEGIN 
         UPDATE DOKLADY_CustomInfo SET GTUCodes = '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "' WHERE ID_Doklad = " & IDDoklad & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO DOKLADY_CustomInfo(ID, ID_Doklad, GTUCodes) VALUES ((SELECT ISNULL(MAX(ID), 0) FROM DOKLADY_CustomInfo with(updlock, holdlock))+1, " & IDDoklad & ", '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "') 
     END "
					SQLCommand.ExecuteNonQuery(5)
				End Using
			Catch Exc As Exception
				Logger.LogEx(Exc, System.Reflection.MethodBase.GetCurrentMethod)
				' The setter logs and then rethrows, so callers do see a failed write.
				Throw
			End Try
		End Set
	End Property

	''' <summary>
	''' Get GTU codes for invoice/ or other document from the items (every item may have set the GTU code for the product).
	''' Returns a joined text
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function GetGTUCodesFromItems(IDDoklad As Integer) As String
		Dim GTUcodesList As New List(Of String)
		Try
			Using GTU_SQL As New SQLCommand()
				' The LEN(GTUCode)>0 condition drops items whose left joins found no code. The
				' GTUDATA.ID>0 condition leaves out code rows with an ID of zero or below.
				GTU_SQL.CommandText =
					"	SELECT
											DISTINCT GTUDATA.GTUCode
											FROM DOKLADY_Polozky with (nolock)
											LEFT JOIN (SELECT * FROM SKLAD_Produkty with (nolock) WHERE ID_Level=2) PRODUCT ON PRODUCT.ID=DOKLADY_Polozky.ID_Produkt
											LEFT JOIN SKLAD_Produkty_CustomInfo GTUProductInfo with (nolock) ON GTUProductInfo.ID_SkladProdukty = PRODUCT.ID_Parent
											LEFT JOIN CS_PL_GTUCodes GTUDATA with (nolock) ON GTUDATA.ID=GTUProductInfo.GTUCode AND GTUDATA.ID>0
											WHERE DOKLADY_Polozky.ID_Doklad=" & IDDoklad & " AND LEN(GTUDATA.GTUCode)>0 AND DOKLADY_Polozky.ID_Typ=1
											UNION
											SELECT
											DISTINCT GTUDATA.GTUCode
											FROM DOKLADY_Polozky with (nolock)
											LEFT JOIN (SELECT * FROM SKLAD_Produkty with (nolock) WHERE ID_Level=1) SLUZBA ON SLUZBA.ID=DOKLADY_Polozky.ID_Produkt
											LEFT JOIN SKLAD_Produkty_CustomInfo GTUProductInfo with (nolock) ON GTUProductInfo.ID_SkladProdukty = SLUZBA.ID
											LEFT JOIN CS_PL_GTUCodes GTUDATA with (nolock) ON GTUDATA.ID=GTUProductInfo.GTUCode AND GTUDATA.ID>0
											WHERE DOKLADY_Polozky.ID_Doklad=" & IDDoklad & " AND LEN(GTUDATA.GTUCode)>0 AND DOKLADY_Polozky.ID_Typ=2"

				Dim GTUcode As String = ""
				While GTU_SQL.Read
					GTUcode = GTU_SQL.Reader("GTUCode", "").ToString.Trim
					' Trimming can make codes the query treated as distinct equal, so the list
					' check keeps each code once, in order of first appearance.
					If Not GTUcodesList.Contains(GTUcode) And (GTUcode.Length > 0) Then GTUcodesList.Add(GTUcode)
				End While
			End Using
			If GTUcodesList.Count > 0 Then
				' For example, GTU_01 and GTU_12 give "GTU_01,GTU_12".
				Return String.Join(",", GTUcodesList)
			Else
				Return ""
			End If

		Catch exc As Exception
			Logger.LogEx(exc, System.Reflection.MethodBase.GetCurrentMethod)
			' Read errors give an empty string, the same result as a document with no codes.
			Return ""
		End Try
	End Function

End Class
End Namespace
