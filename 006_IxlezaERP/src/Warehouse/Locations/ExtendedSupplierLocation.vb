Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Warehouse.Locations
''' <summary>
''' Podpůrná třída pro modul Skladové karty v části Umístění
''' Části kódu vyjmuté z formulářů - ucelení kódu a zpřehlednění
''' </summary>
Public Class ExtendedSupplierLocation

    ''' <summary>
    ''' Založení umístění pro zadanou skladovou kartu
    ''' </summary>
    ''' <param name="IDPozice">ID pozice</param>
    ''' <param name="IDSkladKarta">ID skladové karty</param>
    Public Shared Sub CreateLocationID(IDPozice As Integer,
                                       IDSkladKarta As Integer)

        ' Nothing checks for an existing assignment or for valid IDs, so each call adds a row.
        Using CMD As New SQLCommand
            Dim ID As Integer = 0
            Try
                ' AddRow creates the row first, and a separate UPDATE then fills it. If the UPDATE
                ' fails, the added row is removed again.
                ID =
                    Database.Table.AddRow("SKLAD_Karty_Pozice")
                CMD.CommandText = "
	UPDATE		SKLAD_Karty_Pozice 
	SET			ID_Pozice = " & IDPozice & ", 
				ID_SkladKarta = " & IDSkladKarta & ", 
				Created_Date = GetDate(), 
				Created_IDUser = " & Session.Info.User.ID & "
	WHERE       ID = " & ID
                CMD.ExecuteNonQuery()

            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                If ID > 0 Then
                    Try
                        Database.Table.DeleteRow("SKLAD_Karty_Pozice", ID)
                    Catch exDel As Exception
                        Call Logger.LogEx(exDel, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End If
            End Try

        End Using

    End Sub

    ''' <summary>
    ''' Vrací zadané umístění do textu, N-prvků oddělená (, ).
    ''' </summary>
    ''' <param name="IDSkladKarta">ID skladové karty</param>
    ''' <returns>Text umístění.</returns>
    Public Shared Function LocationText(IDSkladKarta As Integer) As String

        Try
            Dim TablePositions As String =
                Ixleza.ERP.Warehouse.Locations.Position.TablePositionsWithPattern
            ' Lists the card's active positions in every warehouse, since there is no warehouse
            ' filter. The result is joined with ", " and is empty when there are no rows or an
            ' error occurs.
            Dim sQuery As String = "
  SELECT      SKLAD_Karty_Pozice.ID, 
              SKLAD_Karty_Pozice.Deleted, 
              Positions.Position as Umisteni,  
              v_UZIVATELE_Jmeno.Uzivatel as Uzivatel,  
              SKLAD_Karty_Pozice.Created_Date as Zavedeno 
  FROM        SKLAD_CIS_Pozice        with (nolock) 
  JOIN        PROVOZOVNY_CIS_Sklady   with (nolock) ON SKLAD_CIS_Pozice.ID_Sklad = PROVOZOVNY_CIS_Sklady.ID 
  JOIN        SKLAD_Karty_Pozice      with (nolock) ON SKLAD_Karty_Pozice.ID_Pozice=SKLAD_CIS_Pozice.ID 
  LEFT JOIN   v_UZIVATELE_Jmeno       with (nolock) ON v_UZIVATELE_Jmeno.ID=SKLAD_Karty_Pozice.Created_IDUser 
  LEFT JOIN   (" & TablePositions & ") Positions ON Positions.ID = SKLAD_CIS_Pozice.ID 
  WHERE       SKLAD_Karty_Pozice.ID_SkladKarta=" & IDSkladKarta & " 
          AND SKLAD_Karty_Pozice.Deleted=0 "

            Using CMD As New SQLCommand()
                Dim retTxt As String = ""
                CMD.CommandText = sQuery

                While CMD.Read()
                    retTxt &= If(retTxt.Length > 0, ", ", "") &
                                CMD.Reader("Umisteni").ToString
                End While

                Return retTxt
            End Using
        Catch ex As Exception
            Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Zkopíruje umístění jedné skladové karty do druhé.
    ''' </summary>
    ''' <param name="IDSkladKarta">ID původní položky.</param>
    ''' <param name="IDSkladKartaNova">ID nové položky.</param>
    Public Shared Sub CopyLocations(IDSkladKarta As Integer,
                                  IDSkladKartaNova As Integer)

        Using CMD As New SQLCommand()
            Try
                ' Existing locations of the new card are not checked, so copying twice gives
                ' duplicate rows.
                CMD.CommandText = "SELECT ID_Pozice FROM SKLAD_Karty_Pozice with (nolock) WHERE ID_SkladKarta=" & IDSkladKarta & " AND Deleted=0"

                While CMD.Read()
                    ' CreateLocationID logs its own errors, so a failed row does not stop the
                    ' loop. A read error ends the copy, and rows already created are kept.
                    CreateLocationID(CMD.Reader("ID_Pozice").ToString.ToInt32, IDSkladKartaNova)
                End While
            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Vymaže zadané umístění
    ''' </summary>
    ''' <param name="LocationID">ID Umístění položky</param>
    Public Shared Sub DeleteLocation(LocationID As Integer)
        Using CMD As New SQLCommand()
            Try

                ' This is a soft delete. The row is kept with Deleted = 1 and the user and time of
                ' deletion.
                If LocationID <= 0 Then Exit Sub

                CMD.CommandText = "
	UPDATE	SKLAD_Karty_Pozice 
	SET		Deleted = 1, 
			Deleted_Date = GetDate(), 
			Deleted_IDUser = " & Session.Info.User.ID & " 
	WHERE	ID = " & LocationID

                CMD.ExecuteNonQuery()
            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub

End Class

End Namespace
