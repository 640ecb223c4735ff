' Keeps the rows of SKLAD_Karty_Skupiny_Pozice that tie a catalog group to a position in a
' warehouse, and never removes them physically: a row is switched off with Deleted = 1 and
' switched back on again when it is needed. GetLocationID and CreateLocationID find, revive or
' insert a row for a group, position and warehouse triple. LocationText joins the active positions
' into one string, and the three delete methods soft-delete by ID, by group and warehouse, or by
' warehouse, stamping Session.Info.User.ID. Each method catches its exceptions, logs them through
' Logger.LogEx and falls back to -1, an empty string or doing nothing.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors


Namespace Warehouse.Locations
''' <summary>
''' Podpůrná třída pro modul Katalog v části Umístění
''' Části kódu vyjmuté z formulářů - ucelení kódu a zpřehlednění
''' </summary>
Public Class ExtendedLocation

    ''' <summary>
    ''' Vrátí ID umístění nebo -1
    ''' </summary>
    ''' <param name="ProductGroupID">ID skladové karty</param>
    ''' <param name="PositionID">ID pozice</param>
    ''' <param name="WarehouseID">ID skladu</param>
    ''' <returns>ID umístění</returns>
    Public Shared Function GetLocationID(ProductGroupID As Integer,
                                                PositionID As Integer,
                                                WarehouseID As Integer) As Integer
        ' Only the group and position are checked, so a zero or negative WarehouseID still reaches
        ' the database. For example, (5, 0, 3) returns -1 without any query.
        If ProductGroupID <= 0 Or PositionID <= 0 Then Return -1
        Using CMD As New SQLCommand
            Try
                ' There are three branches. If an active row exists, its smallest ID is returned.
                ' Otherwise, if a soft-deleted row exists, one of them is revived and the smallest
                ' active ID is selected. Failing both, a new row is inserted with ID = max(ID) +
                ' 1, which gives 1 on an empty table, and that ID comes back through OUTPUT.
                CMD.CommandText = "
	IF EXISTS(SELECT * FROM SKLAD_Karty_Skupiny_Pozice WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 0)	
		BEGIN 
			SELECT Min(ID) FROM SKLAD_Karty_Skupiny_Pozice WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 0	
		END
	ELSE 
		BEGIN 
			IF EXISTS(SELECT * FROM SKLAD_Karty_Skupiny_Pozice WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 1)	
				BEGIN 
					UPDATE TOP (1)	SKLAD_Karty_Skupiny_Pozice 
					SET				Deleted = 0, 
									Deleted_Date = NULL, 
									Deleted_IDUser = " & Session.Info.User.ID & " 
					WHERE			ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 1 
					
					SELECT Min(ID) FROM SKLAD_Karty_Skupiny_Pozice WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 0	
				END 
			ELSE 
				BEGIN 
					INSERT INTO SKLAD_Karty_Skupiny_Pozice (ID, ID_Skupina, ID_Sklad, ID_Pozice,  Created_Date, Created_IDUser, Deleted, Deleted_Date, Deleted_IDUser )	
					OUTPUT Inserted.ID 
					VALUES ((isnull((select max(ID) from SKLAD_Karty_Skupiny_Pozice), 0) + 1), " & ProductGroupID & ", " & WarehouseID & ", " & PositionID & ", GetDate(), " & Session.Info.User.ID & ", 0, NULL, -1)
				END 
		END 
	"
                Dim nID As Integer = -1
                nID = CMD.ScalarInt32(-1)
                ' Any non-positive result collapses to -1, so callers test against -1 alone. For
                ' example, a returned 0 becomes -1.
                Return If(nID <= 0, -1, nID)
            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                ' A failure returns the same -1 as invalid input, so callers cannot tell the two
                ' apart.
                Return -1
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Založí umístění, pokud ještě neexistuje
    ''' </summary>
    ''' <param name="ProductGroupID">ID skladové karty</param>
    ''' <param name="PositionID">ID pozice</param>
    ''' <param name="WarehouseID">ID skladu</param>
    Public Shared Sub CreateLocationID(ProductGroupID As Integer,
                                       PositionID As Integer,
                                       WarehouseID As Integer)

        ' This is the same guard as in GetLocationID; invalid IDs return silently.
        If ProductGroupID <= 0 Or PositionID <= 0 Then Exit Sub
        Using CMD As New SQLCommand
            Try
                ' The logic mirrors GetLocationID without reading the ID back. When an active row
                ' already exists nothing changes, so repeated calls create no duplicates.
                CMD.CommandText = "
	IF NOT EXISTS(SELECT * FROM SKLAD_Karty_Skupiny_Pozice WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 0)	
		BEGIN 
			IF EXISTS(SELECT * FROM SKLAD_Karty_Skupiny_Pozice WITH (NOLOCK) WHERE ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 1)	
				BEGIN 
					UPDATE TOP (1)	SKLAD_Karty_Skupiny_Pozice 
					SET				Deleted = 0, 
									Deleted_Date = NULL, 
									Deleted_IDUser = " & Session.Info.User.ID & " 
					WHERE			ID_Skupina = " & ProductGroupID & " AND ID_Pozice = " & PositionID & " AND ID_Sklad = " & WarehouseID & " AND Deleted = 1 
				END 
			ELSE 
				BEGIN 
					INSERT INTO SKLAD_Karty_Skupiny_Pozice (ID, ID_Skupina, ID_Sklad, ID_Pozice,  Created_Date, Created_IDUser, Deleted, Deleted_Date, Deleted_IDUser )	
					VALUES ((isnull((select max(ID) from SKLAD_Karty_Skupiny_Pozice), 0) + 1), " & ProductGroupID & ", " & WarehouseID & ", " & PositionID & ", GetDate(), " & Session.Info.User.ID & ", 0, NULL, -1)
				END 
		END 
	"
                ' No ID is produced here; callers that need the location ID use GetLocationID
                ' instead.
                CMD.ExecuteNonQuery()

            Catch ex As Exception
                ' The caller is not told of a failure; it is only logged.
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Vrací zadané umístění do textu, N-prvků oddělená (, ).
    ''' </summary>
    ''' <param name="IDSkupina">ID Položky katalogu</param>
    ''' <param name="IDSklad">ID skladu</param>
    ''' <returns>Text umístění.</returns>
    Public Shared Function LocationText(IDSkupina As Integer, IDSklad As Integer) As String
        Try
            ' This text is embedded as a derived table, so it must expose the ID and Position
            ' columns that the join and the select refer to.
            Dim TablePositions As String = Ixleza.ERP.Warehouse.Locations.Position.TablePositionsWithPattern
            ' The inner joins drop location rows whose position or warehouse is missing. The left
            ' join to Positions can leave Umisteni as NULL. There is no ORDER BY, so the order of
            ' the items is whatever the server returns.
            Dim sQuery As String = "
	SELECT		SKLAD_Karty_Skupiny_Pozice.ID, 
				SKLAD_Karty_Skupiny_Pozice.Deleted, 
				Positions.Position As Umisteni,  
				v_UZIVATELE_Jmeno.Uzivatel As Uzivatel,  
				SKLAD_Karty_Skupiny_Pozice.Created_Date As Zavedeno 
	FROM		SKLAD_CIS_Pozice			With (nolock) 
	JOIN		PROVOZOVNY_CIS_Sklady		With (nolock)	On	SKLAD_CIS_Pozice.ID_Sklad = PROVOZOVNY_CIS_Sklady.ID 
	JOIN		SKLAD_Karty_Skupiny_Pozice	With (nolock)	On	SKLAD_Karty_Skupiny_Pozice.ID_Pozice=SKLAD_CIS_Pozice.ID 
	LEFT JOIN	v_UZIVATELE_Jmeno			With (nolock)	On	v_UZIVATELE_Jmeno.ID=SKLAD_Karty_Skupiny_Pozice.Created_IDUser 
	LEFT JOIN	(" & TablePositions & ") Positions On Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_Karty_Skupiny_Pozice.ID_Skupina=" & IDSkupina & " 
			AND	SKLAD_Karty_Skupiny_Pozice.ID_Sklad=" & IDSklad & " 
			AND SKLAD_Karty_Skupiny_Pozice.Deleted=0 "

            Using CMD As New SQLCommand()
                CMD.CommandText = sQuery

                Dim retTxt As String = ""

                ' Rows "A1" and "B2" give "A1, B2", and no rows give "". A NULL Umisteni turns
                ' into an empty string, so NULL followed by "B2" gives just "B2".
                While CMD.Read()
                    If retTxt.Length = 0 Then
                        retTxt &= CMD.Reader("Umisteni").ToString
                    Else
                        retTxt &= ", " & CMD.Reader("Umisteni").ToString
                    End If
                End While

                Return retTxt
            End Using
        Catch ex As Exception
            Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            ' An error looks the same as having no locations at all.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Vymaže zadané umístění
    ''' </summary>
    ''' <param name="LocationID">ID Umístění katalogu</param>
    Public Shared Sub DeleteLocation(LocationID As Integer)
        Using CMD As New SQLCommand()
            Try

                ' The guard sits inside Using, so the command is still disposed on early exit.
                If LocationID <= 0 Then Exit Sub

                ' There is no Deleted = 0 filter, so deleting an already deleted row overwrites
                ' its Deleted_Date and Deleted_IDUser.
                CMD.CommandText = "
	UPDATE	SKLAD_Karty_Skupiny_Pozice 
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

    ''' <summary>
    ''' Zruší všechna umístění v daném skladě pro danou skupinu.
    ''' </summary>
    ''' <param name="WarehouseID">ID Skladu</param>
    ''' <param name="CatalogItemID">ID Položky katalogu</param>
    Public Shared Sub DeleteLocationsByCatalogItem(WarehouseID As Integer,
                                                   CatalogItemID As Integer)
        Using CMD As New SQLCommand()
            Try

                ' Only WarehouseID is checked; a non-positive CatalogItemID still runs and matches
                ' rows with that ID_Skupina.
                If WarehouseID <= 0 Then Exit Sub

                ' The Deleted = 0 filter keeps the original deletion stamps on rows that were
                ' deleted earlier.
                CMD.CommandText = "
	UPDATE		SKLAD_Karty_Skupiny_Pozice 
	SET			Deleted = 1, 
				Deleted_Date = GetDate(), 
				Deleted_IDUser = " & Session.Info.User.ID & " 
	WHERE		ID_Sklad = " & WarehouseID & "
			AND	ID_Skupina = " & CatalogItemID & "
			AND Deleted = 0"
                CMD.ExecuteNonQuery()
            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Soft-deletes every active location in the warehouse, whatever the group, stamping the
    ''' current user and time. A non-positive WarehouseID does nothing.
    ''' </summary>
    Public Shared Sub DeleteLocationsByWarehouse(WarehouseID As Integer)
        Using CMD As New SQLCommand()
            Try
                If WarehouseID <= 0 Then Exit Sub
                CMD.CommandText = "
	UPDATE		SKLAD_Karty_Skupiny_Pozice 
	SET			Deleted = 1, 
				Deleted_Date = GetDate(), 
				Deleted_IDUser = " & Session.Info.User.ID & " 
	WHERE		ID_Sklad = " & WarehouseID & "
			AND Deleted = 0"
                CMD.ExecuteNonQuery()
            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub

End Class

End Namespace
