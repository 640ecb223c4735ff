' Reads the a_Ciselnik table, whose rows carry an ID, a CiselnikID naming their list, a SortIndex
' and numbered value columns Val_1, Val_2 and so on. GetItem fetches one value by row ID. FindItem
' returns the row ID of a matching value within one list. ListOfCiselnik returns a whole list as
' an ID-to-text dictionary. Each method turns a column number into a column name by appending it,
' so a Column of 2 addresses Val_2.
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture.Translation

Namespace General
    Public Class List

        ''' <summary>
        ''' Returns the trimmed value of Val_Column for row ID, or an empty string when the row is
        ''' missing or the query fails.
        ''' </summary>
        Public Shared Function GetItem(ByVal ID As Integer, Optional ByVal Column As Integer = 1) As String
            Dim result As String
            Try
                Using SQL As New SQLCommand
                    Dim Radek As Microsoft.Data.SqlClient.SqlDataReader
                    SQL.CommandText = "SELECT Val_" & Column & " from a_Ciselnik with (nolock) where ID=" & ID
                    Radek = SQL.ExecuteReader
                    ' Only the first row is read, and the reader is closed before the command is
                    ' disposed.
                    If (Radek.Read) Then
                        result = Radek("Val_" & Column).ToString.Trim
                    Else
                        result = ""
                    End If
                    Radek.Close()
                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                result = ""
            End Try
            Return result
        End Function

    
        ''' <summary>
        ''' Direction builds the LIKE pattern: for "abc", ZacatekPole gives "abc%", KonecPole gives
        ''' "%abc", Kdekoli gives "%abc%", and PresnaHodnota uses the text as given. A Nothing search
        ''' text becomes "%" under ZacatekPole and matches any value. Returns -1 on error.
        ''' </summary>
        Public Shared Function FindItem(ByVal IDList As ListType, ByVal SearchFor As String, Optional ByVal Direction As TextSearchDirection = TextSearchDirection.ZacatekPole, Optional ByVal Column As Integer = 1) As Integer
            Select Case Direction
                Case TextSearchDirection.Kdekoli
                    SearchFor = "%" & SearchFor & "%"
                Case TextSearchDirection.ZacatekPole
                    SearchFor = SearchFor & "%"
                Case TextSearchDirection.KonecPole
                    SearchFor = "%" & SearchFor
                Case TextSearchDirection.PresnaHodnota
                    SearchFor = SearchFor
            End Select
            Try
                ' Only the search text is bound as a parameter, while the column number and list
                ' ID are placed into the SQL text. Only one ID comes back, even when several rows
                ' match.
                Using SQL As New SQLCommand("SELECT ID FROM a_Ciselnik with (nolock) where VAL_" & Column & " like @SEARCHFOR AND CiselnikID=" & IDList)
                    SQL.AddParameter("@SEARCHFOR", SqlDbType.NVarChar, If(SearchFor, ""))
                    Return SQL.ScalarInt32(-1)
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Function

        Public Shared Function ListOfCiselnik(ByVal cCiselnik As ListType, Optional ByVal cSloupec As Integer = 1, Optional ByVal cAddNullValue As Boolean = False, Optional ByVal cNullText As String = " ", Optional ByVal SortType As ListSortType = ListSortType.OrderBy_SortIndex, Optional SortOrder As ListSortOrder = ListSortOrder.Order_Asc) As Dictionary(Of Integer, String)
            Dim result As New Dictionary(Of Integer, String)
            ' The placeholder entry uses key -1, so a list row whose ID is also -1 would make
            ' Dictionary.Add throw on the duplicate key.
            If (cAddNullValue) Then result.Add(-1, cNullText)
            Dim orderb As String
            Dim sortb As String
            If (SortOrder = ListSortOrder.Order_Asc) Then
                sortb = " Asc"
            Else
                sortb = " Desc"
            End If
            If (SortType = ListSortType.OrderBy_SortIndex) Then
                orderb = " ORDER BY SortIndex " & sortb
            Else
                ' The SortType value becomes the column number. For example, a SortType of value 2
                ' with Order_Desc gives "ORDER BY VAL_2  Desc".
                orderb = " ORDER BY VAL_" & SortType & " " & sortb
            End If

            Using Dotaz As New SQLCommand

                Dim query As New Database.Query()
                query.Append(" SELECT      * ")
                query.Append(" FROM	    a_Ciselnik with (nolock) ")
                query.Append("	WHERE       CiselnikID=" & cCiselnik & orderb)

                Dotaz.CommandText = query.Text
                ' A Nothing value is stored as an empty string. There is no Try in this method, so
                ' query errors and duplicate IDs propagate to the caller.
                While Dotaz.Read()
                    result.Add(Dotaz.ReadInt32("ID"), If(Dotaz.ReadString("Val_" & CStr(cSloupec)), "").Trim)
                End While
            End Using
            Return result
        End Function

    End Class
End Namespace
