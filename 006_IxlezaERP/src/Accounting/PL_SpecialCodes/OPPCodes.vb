Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Accounting.PL_SpecialCodes
''' <summary>
''' Codes are kept as comma-separated text, in one column per document in DOKLADY_CustomInfo and in
''' two columns per partner in SYSTEM_Kontakty_CustomInfo.
''' </summary>
Public Class OPPCodes

#Region "Subclasses"
    ''' <summary>
    ''' Object holding basic information about the OPP code
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OPPInfo

        ''' <summary>
        ''' ID -1 and empty strings are what GetMPPCodeInfo returns when no row matches.
        ''' </summary>
        Public Property ID As Integer = -1

        Public Property OPPCode As String = ""

        Public Property Description As String = ""

    End Class
#End Region

#Region "OPP codes"
    ''' <summary>
    ''' Available tables for OPP codes
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TableType As Integer
        ''' <summary>
        ''' Each value selects both the table and the column used by GetOPPCodesList and
        ''' SetOPPCodes.
        ''' </summary>
        DOCUMENTS = 1
        PARTNERS_SUPPLIER = 2
        PARTNERS_CUSTOMER = 3
    End Enum

	''' <summary>
	''' Get the information about OPP code MPP
	''' </summary>
	''' <remarks></remarks>
	Public Shared ReadOnly Property GetMPPCodeInfo As OPPInfo
		Get
			Dim Result As New OPPInfo
			Using SQLCommand As New SQLCommand
				' Without wildcards, LIKE matches the whole value. With no matching row, the
				' result keeps ID -1 and empty strings.
				SQLCommand.CommandText = "SELECT * FROM CS_PL_OPPCodes with (nolock) WHERE OPPCode LIKE 'MPP'"
				If SQLCommand.Read Then
					Result.OPPCode = "MPP"
                    Result.ID = SQLCommand.Reader("ID", -1).ToString.ToInt32
                    Result.Description = SQLCommand.Reader("Description", "")
                End If
            End Using
            Return Result
        End Get
    End Property

	''' <summary>
	''' Get the OPP codes entry for a specific document
	''' </summary>
	''' <param name="IDDoklad"></param>
	''' <remarks></remarks>
	Public Shared ReadOnly Property GetOPPCodesString(ByVal IDDoklad As Integer) As String
		Get
			Try
				Using SQLCommand As New SQLCommand("SELECT OPPCodes FROM DOKLADY_CustomInfo with (nolock) WHERE ID_Doklad=" & IDDoklad)
					' A missing row gives an empty string; a failed query is logged and passed on.
					Return SQLCommand.ScalarString("").Trim
				End Using
			Catch Exc As Exception
				Logger.LogEx(Exc, System.Reflection.MethodBase.GetCurrentMethod)
				Throw
			End Try
		End Get
	End Property

	''' <summary>
	''' Add or remove the MPP code in the OPP codes entry of a document
	''' </summary>
	''' <param name="ID">ID of document</param>
	''' <param name="SplitPaymentActive">Represents if the split payment is enabled (has to be added) or disabled (has to be removed)</param>
	''' <remarks></remarks>
	Public Shared Sub SplitPaymentUpdate(ByVal ID As Integer, ByVal SplitPaymentActive As Boolean)
        Try
            Dim Cur As String = GetOPPCodesString(ID)
            Dim CurList As New List(Of String)
            If Cur.Length > 0 Then
                For Each item As String In Cur.Split(","c)
                    ' Entries are upper-cased and trimmed only for comparison, so " mpp" counts as
                    ' MPP. Empty entries from ",," stay in the list.
                    CurList.Add(If(item, "").ToString.ToUpper.Trim)
                Next
            End If

			If SplitPaymentActive Then
				' Split payment should be active after the process

				' Check if existing codes are empty
				If CurList.Count <= 0 Then
					SetOPPCodes(ID, TableType.DOCUMENTS) = "MPP"
					' existing codes are valid
				Else
					' Check if the MPP string is present
					Dim MPP_Exists As Boolean = CurList.Contains("MPP")
					' Nothing is written when MPP is already present, so this method never adds it
					' twice.
					If Not MPP_Exists Then
						' MPP is not present in the current codes - ADD it
						SetOPPCodes(ID, TableType.DOCUMENTS) = If(Cur.Length > 0, Cur & ",MPP", "MPP")
					End If
				End If

			Else
				' Split payment string should be marked as inactive (removed from the code collection)

				If CurList.Count > 0 Then
					' Codes are present

					' Check if the MPP string is present
					Dim MPP_Exists As Boolean = CurList.Contains("MPP")
					' Every MPP entry is dropped, repeats included. With none present, the stored
					' value is not touched.
					If MPP_Exists Then
						' MPP IS present
						Dim Final As String = ""
						For Each item As String In CurList
							If Not (item.ToUpper.Trim = "MPP") Then
								If Final.Length > 0 Then Final += ","
								Final += item
							End If
						Next
						' The rebuilt string comes from the normalised list, so the remaining
						' codes come back upper-cased and trimmed. For example, "abc, MPP ,x"
						' becomes "ABC,X". If MPP was the only code, an empty string is written
						' and the row stays.
						SetOPPCodes(ID, TableType.DOCUMENTS) = Final
					End If
				End If
			End If
		Catch Exc As Exception
			Logger.LogEx(Exc, System.Reflection.MethodBase.GetCurrentMethod)
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Get the OP codes entry for a specific table - document/partner
	''' </summary>
	''' <param name="ID">ID of document   OR    ID of partner</param>
	''' <param name="TargetTable">Target table for the OPP codes</param>
	''' <remarks></remarks>
	Public Shared ReadOnly Property GetOPPCodesList(ByVal ID As Integer, ByVal TargetTable As TableType) As Dictionary(Of String, OPPInfo)
        Get
            Try
				Dim SQL_SELECT As String = ""
				Select Case TargetTable
					Case TableType.DOCUMENTS
						SQL_SELECT = "SELECT OPPCodes FROM DOKLADY_CustomInfo with (nolock) WHERE ID_Doklad=" & ID
					Case TableType.PARTNERS_SUPPLIER
						SQL_SELECT = "SELECT OPPCodes_Supplier FROM SYSTEM_KONTAKTY_CustomInfo with (nolock) WHERE ID_Kontakt=" & ID
					Case TableType.PARTNERS_CUSTOMER
						SQL_SELECT = "SELECT OPPCodes_Customer FROM SYSTEM_KONTAKTY_CustomInfo with (nolock) WHERE ID_Kontakt=" & ID
				End Select

                Dim Result As New Dictionary(Of String, OPPInfo)
                Using SQLCommand As New SQLCommand(SQL_SELECT)
                    Dim OPPCodes As String = SQLCommand.ScalarString("")
                    If (OPPCodes.Length > 0) Then

                        '' Prepare the codes (List from the document or partner)
                        Dim CurList As String = ""
                        For Each code As String In OPPCodes.Split(","c)
                            If CurList.Length > 0 Then
                                CurList += ","
                            End If
                            ' Single quotes are doubled to form T-SQL literals. For example, A,B'C
                            ' gives 'A','B''C'.
                            CurList += "'" & code.Replace("'", "''") & "'"
                        Next

                        '' Get the codes by the list
                        SQLCommand.CommandText = "SELECT * FROM CS_PL_OPPCodes with (nolock) WHERE OPPCode in (" & CurList & ") ORDER BY ID ASC"
                        Do While SQLCommand.Read
                            Dim currentOPP As New OPPInfo
                            currentOPP.ID = SQLCommand.Reader("ID", -1).ToString.ToInt32
                            currentOPP.OPPCode = SQLCommand.Reader("OPPCode", "").ToString().Trim()
                            currentOPP.Description = SQLCommand.Reader("Description", "").ToString().Trim()
                            ' The rows are ordered by ID, so when two rows share a code the lower
                            ' ID wins. Rows with an ID of 0 or below, or with an empty code, are
                            ' skipped. Keys are the codes as stored in CS_PL_OPPCodes.
                            If (currentOPP.ID > 0 And currentOPP.OPPCode.Length > 0 And Not Result.ContainsKey(currentOPP.OPPCode)) Then
                                Result.Add(currentOPP.OPPCode, currentOPP)
                            End If
                        Loop

                    End If
                End Using

                Return Result
            Catch Exc As Exception
                Logger.LogEx(Exc, System.Reflection.MethodBase.GetCurrentMethod)
                ' An empty dictionary can mean no codes, no matching rows or a failure; these
                ' cases are not told apart.
                Return New Dictionary(Of String, OPPInfo)
            End Try
        End Get
    End Property

	''' <summary>
	''' Set the OP codes entry for a specific table - document/partner
	''' </summary>
	''' <param name="ID">ID of document   OR    ID of partner</param>
	''' <param name="TargetTable">Target table for the OPP codes</param>
	''' <remarks></remarks>
	Public Shared WriteOnly Property SetOPPCodes(ByVal ID As Integer, ByVal TargetTable As TableType) As String
        Set(ByVal value As String)
            Try
                Using SQLCommand As New SQLCommand
                    ' A TargetTable value outside the enum runs no statement.
                    Select Case TargetTable

                        Case TableType.DOCUMENTS
                            ' This updates the existing row or inserts a new one, with the new ID
                            ' taken as MAX(ID)+1 in the same statement. For example, the new ID is
                            ' 42 when the highest is 41, and 1 for an empty table. Only this
                            ' column is written.
                            SQLCommand.CommandText = "
 IF EXISTS(select ID from DOKLADY_CustomInfo with(nolock) where ID_Doklad = " & ID & ") 
     BEGIN 
         UPDATE DOKLADY_CustomInfo SET OPPCodes = '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "' WHERE ID_Doklad = " & ID & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO DOKLADY_CustomInfo(ID, ID_Doklad, OPPCodes) VALUES ((SELECT ISNULL(MAX(ID), 0) FROM DOKLADY_CustomInfo with(updlock, holdlock))+1, " & ID & ", '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "') 
     END "
                            SQLCommand.ExecuteNonQuery(5)
                        ' Supplier and customer codes are two columns of one partner row, so
                        ' writing one leaves the other unchanged.
                        Case TableType.PARTNERS_SUPPLIER
                            SQLCommand.CommandText = "
 IF EXISTS(select ID from SYSTEM_Kontakty_CustomInfo with(nolock) where ID_Kontakt = " & ID & ") 
     BEGIN 
         UPDATE SYSTEM_Kontakty_CustomInfo SET OPPCodes_Supplier = '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "' WHERE ID_Kontakt = " & ID & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO SYSTEM_Kontakty_CustomInfo(ID, ID_Kontakt, OPPCodes_Supplier) VALUES ((SELECT ISNULL(MAX(ID), 0) FROM SYSTEM_Kontakty_CustomInfo with(updlock, holdlock))+1, " & ID & ", '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "') 
     END "
                            SQLCommand.ExecuteNonQuery(5)
                        Case TableType.PARTNERS_CUSTOMER
                            SQLCommand.CommandText = "
 IF EXISTS(select ID from SYSTEM_Kontakty_CustomInfo with(nolock) where ID_Kontakt = " & ID & ") 
     BEGIN 
         UPDATE SYSTEM_Kontakty_CustomInfo SET OPPCodes_Customer = '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "' WHERE ID_Kontakt = " & ID & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO SYSTEM_Kontakty_CustomInfo(ID, ID_Kontakt, OPPCodes_Customer) VALUES ((SELECT ISNULL(MAX(ID), 0) FROM SYSTEM_Kontakty_CustomInfo with(updlock, holdlock))+1, " & ID & ", '" & Ixleza.ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(value, 400) & "') 
     END "
                            SQLCommand.ExecuteNonQuery(5)
                    End Select
                End Using
			Catch Exc As Exception
				' Failures are logged and swallowed, so the caller gets no sign that nothing was
				' written.
				Logger.LogEx(Exc, System.Reflection.MethodBase.GetCurrentMethod)
				Exit Property
			End Try
		End Set
	End Property
#End Region

End Class
End Namespace
