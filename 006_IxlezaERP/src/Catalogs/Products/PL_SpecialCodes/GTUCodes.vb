' Reads and writes a product's GTU code and loads the full GTU code table. GetGTUCode joins a
' product's custom-info row to the code table, SetGTUCode inserts or updates that row, and
' LoadGTUCodes builds a lookup from code to ID. Each member catches its own exceptions and logs
' them through Errors.Logger instead of passing them to the caller.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products.PL_SpecialCodes
Public Class GTUCodes

    Public Shared ReadOnly Property GetGTUCode(ID As Integer) As GTUInfo
        Get
            Try

                ' Keeps its defaults (ID -1 and empty texts) when the product has no linked code.
                ' That is the same value returned after an error, so callers cannot tell the two
                ' cases apart.
                Dim info As New GTUInfo
                Using command As New SQLCommand
                    command.CommandText = "SELECT CS_PL_GTUCodes.ID,CS_PL_GTUCodes.GTUCode,CS_PL_GTUCodes.Description FROM SKLAD_Produkty_CustomInfo with (nolock) 
									  JOIN CS_PL_GTUCodes with (nolock) ON SKLAD_Produkty_CustomInfo.GTUCode=CS_PL_GTUCodes.ID
									  WHERE ID_SkladProdukty=" & ID
                    If command.Read Then
                        info.ID = command.Reader("ID", -1).ToString.ToInt32
                        info.GTUCode = command.Reader("GTUCode", "").ToString.Trim
                        info.Description = command.Reader("Description", "").ToString.Trim
                    End If
                End Using
                Return info

            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodInfo.GetCurrentMethod)
                Return New GTUInfo
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Indexed by product ID; the assigned value is the ID of the GTU code to store.
    ''' </summary>
    Public Shared WriteOnly Property SetGTUCode(ID As Integer) As Integer
        Set(ByVal value As Integer)
            Try

                Using command As New SQLCommand
                    ' Updates the product's existing row, or inserts one whose ID is the current
                    ' maximum plus one (1 for an empty table). The updlock and holdlock hints keep
                    ' that maximum locked for the rest of the statement.
                    command.CommandText = "
 IF EXISTS(select ID from SKLAD_Produkty_CustomInfo with(nolock) where ID_SkladProdukty = " & ID & ") 
     BEGIN 
         UPDATE SKLAD_Produkty_CustomInfo SET GTUCode = " & value & " WHERE ID_SkladProdukty = " & ID & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO SKLAD_Produkty_CustomInfo(ID, ID_SkladProdukty, GTUCode) VALUES ((SELECT ISNULL(MAX(ID), 0) FROM SKLAD_Produkty_CustomInfo with(updlock, holdlock))+1, " & ID & ", " & value & ") 
     END "
                    command.ExecuteNonQuery(5)
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodInfo.GetCurrentMethod)
            End Try
        End Set
    End Property
    Public Shared Sub LoadGTUCodes(ByRef GTUList As SortedList(Of String, Integer))
        Using command As New SQLCommand
            Try
                ' Cleared first, so if an error occurs part-way, the list holds only the rows read
                ' before it.
                GTUList.Clear()
                command.CommandText = "SELECT * FROM CS_PL_GTUCodes with (nolock)"
                While command.Read
                    Dim ID As String = command.Reader("ID").ToString
                    ID = ID.Trim
                    Dim CisObr As Integer
                    ' A blank ID becomes -1 and the row is skipped below; a non-numeric ID throws
                    ' and ends the load.
                    If ID.Length = 0 Then
                        CisObr = -1
                    Else
                        CisObr = CType(ID, Integer)
                    End If

                    Dim GTUCode As String = command.Reader("GTUCode").ToString
                    ' Codes are keyed in upper case and trimmed, so "ab " and "AB" count as the
                    ' same code, and the first ID read wins.
                    GTUCode = GTUCode.ToString.ToUpper.Trim

                    If Not GTUList.ContainsKey(GTUCode) And Not CisObr = -1 Then GTUList.Add(GTUCode, CisObr)
                End While
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodInfo.GetCurrentMethod)
            End Try

        End Using
    End Sub

    Public Class GTUInfo
        Public Property ID As Integer = -1
        Public Property GTUCode As String = ""
        Public Property Description As String = ""
    End Class

End Class
End Namespace
