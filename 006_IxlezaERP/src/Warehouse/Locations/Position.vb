' Reads and writes rows of the SKLAD_CIS_Pozice table through shared members, each opening its own
' ElvaLia SQLCommand in a Using block. TablePositionsWithPattern builds a derived-table query that
' turns the eight position parts into display text using the configured pattern, and adds two sort
' keys. PositionID by text, PositionText, GetPositionInfo and GetListOfPositions select from that
' query, so text lookups match what the pattern renders. AddOrUpdatePosition resolves an ID
' through the part-based PositionID and adds a row only when none is found, then writes every
' column with one UPDATE. Apart from GetListOfPositions, which rethrows, members log exceptions
' and, where they return something, fall back to a fixed value.
Imports Ixleza.ERP.BaseStructure
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Net.Messaging.Network.Base
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Net.Messaging.Network
Imports Ixleza.ElvaLia.Net.Messaging
Imports System.Data.SqlClient

Namespace Warehouse.Locations

    Public Class Position

		''' <summary>
		''' Returns SQL text, not data: callers embed it as a derived table and join, filter or sort
		''' on its ID, IsBlocked, PositionTypeOrderable, PositionOrderable and Position columns. The
		''' pattern is read from configuration on every call. A Nothing pattern becomes empty text,
		''' and single quotes are doubled so the pattern stays a valid SQL literal.
		''' </summary>
		Public Shared Function TablePositionsWithPattern() As String
			Try
				Dim Pattern As String = Config.Configuration(Of Ixleza.ERP.Config.Global.Products.General).O.PositionPattern
				' A NULL Expedition ranks as Regular. Ranks are Receiving 1, Picking 2,
				' Regular 3 and Pallet 4. Any other type gets 0 and sorts first. Each part is
				' padded with zeros to 8 characters and cut at 8, so Sektor 'B' gives 'B0000000'.
				' Under default SQL Server settings, one NULL part makes the whole
				' PositionOrderable NULL. The REPLACE order [S] to [OP] and the empty text for
				' NULL match PositionTextFromParts, so both produce the same text for the same
				' parts.
				Return "
	SELECT	ID, 
			IsBlocked, 
			CASE isnull(Expedition, " & PositionType.Regular & ") 
				WHEN " & PositionType.Receiving & "	THEN 1 
				WHEN " & PositionType.Picking & "		THEN 2 
				WHEN " & PositionType.Regular & "		THEN 3 
				WHEN " & PositionType.Pallet & "		THEN 4 
				ELSE 0 
			END	PositionTypeOrderable, 
			left(Sektor+'00000000', 8) + left(Patro+'00000000', 8) + left(Ulice+'00000000', 8) + left(Rada+'00000000', 8) + left(Regal+'00000000', 8) + left(Police+'00000000', 8) + left(Oddil+'00000000', 8) + left(OddilPolice+'00000000', 8) PositionOrderable, 
			REPLACE( REPLACE( REPLACE( REPLACE( REPLACE( REPLACE( REPLACE( REPLACE( '" & If(Pattern, "").Replace("'", "''") & "', '[S]', isnull(Sektor, '')) 
, '[PA]', isnull(Patro, '')) 
, '[U]', isnull(Ulice, '')) 
, '[RA]', isnull(Rada, '')) 
, '[RE]', isnull(Regal, '')) 
, '[PO]', isnull(Police, '')) 
, '[O]', isnull(Oddil, '')) 
, '[OP]', isnull(OddilPolice, '')) as Position 
FROM   SKLAD_CIS_Pozice with (nolock) "
			Catch ex As Exception
				' If reading the configuration fails, the fallback query keeps the same five
				' column names, so callers' joins and ORDER BY still parse. Position is then empty
				' for every row, so a text lookup matches only an empty string.
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Return " SELECT ID, IsBlocked, 1 PositionTypeOrderable, '' PositionOrderable, '' Position FROM SKLAD_CIS_Pozice WITH (NOLOCK) "
			End Try
		End Function
		''' <summary>
		''' Finds the position in the warehouse whose pattern-rendered text equals PositionText
		''' under the database's comparison rules, with no trimming on this side. If several
		''' positions render the same text, the first row read is used.
		''' </summary>
		Public Shared Function PositionID(WarehouseID As Integer, PositionText As String) As Integer
			Using sql As New ElvaLia.SQLClient.SQLCommand
				Try
					sql.CommandText = " 
	SELECT		Positions.ID as PositionID 
	FROM		SKLAD_CIS_Pozice		with (nolock) 
	LEFT JOIN	(" & TablePositionsWithPattern() & ") Positions ON Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = @WarehouseID 
			AND Positions.Position = @Position "

					sql.AddParameter("@Position", SqlDbType.NVarChar, PositionText)
					sql.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)

					If sql.Read() = True Then
						' A missing row, an ID that is not above zero, or any exception all come
						' back as -1, so callers cannot tell these cases apart.
						Return If(sql.Reader("PositionID").ToString.ToInt32 > 0, sql.Reader("PositionID").ToString.ToInt32, -1)
					Else
						Return -1
					End If
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return -1
				End Try
			End Using
		End Function

		''' <summary>
		''' Matches all eight parts with SQL equality, so a row with any part stored as NULL never
		''' equals a parameter and is not found. AddOrUpdatePosition relies on this overload to
		''' choose between updating and adding a row.
		''' </summary>
		Public Shared Function PositionID(WarehouseID As Integer,
										  Sektor As String,
										  Patro As String,
										  Ulice As String,
										  Rada As String,
										  Regal As String,
										  Police As String,
										  Oddil As String,
										  OddilPolice As String) As Integer
			Using sql As New ElvaLia.SQLClient.SQLCommand
				Try
					sql.CommandText = " 
	SELECT		SKLAD_CIS_Pozice.ID as PositionID 
	FROM		SKLAD_CIS_Pozice		with (nolock) 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = @WarehouseID 
			AND SKLAD_CIS_Pozice.Sektor = @Sektor 
			AND SKLAD_CIS_Pozice.Patro = @Patro 
			AND SKLAD_CIS_Pozice.Ulice = @Ulice 
			AND SKLAD_CIS_Pozice.Rada = @Rada 
			AND SKLAD_CIS_Pozice.Regal = @Regal 
			AND SKLAD_CIS_Pozice.Police = @Police 
			AND SKLAD_CIS_Pozice.Oddil = @Oddil 
			AND SKLAD_CIS_Pozice.OddilPolice = @OddilPolice "

					sql.AddParameter("@Sektor", SqlDbType.NVarChar, Sektor)
					sql.AddParameter("@Patro", SqlDbType.NVarChar, Patro)
					sql.AddParameter("@Ulice", SqlDbType.NVarChar, Ulice)
					sql.AddParameter("@Rada", SqlDbType.NVarChar, Rada)
					sql.AddParameter("@Regal", SqlDbType.NVarChar, Regal)
					sql.AddParameter("@Police", SqlDbType.NVarChar, Police)
					sql.AddParameter("@Oddil", SqlDbType.NVarChar, Oddil)
					sql.AddParameter("@OddilPolice", SqlDbType.NVarChar, OddilPolice)
					sql.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)

					If sql.Read() = True Then
						Return If(sql.Reader("PositionID").ToString.ToInt32 > 0, sql.Reader("PositionID").ToString.ToInt32, -1)
					Else
						Return -1
					End If
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return -1
				End Try
			End Using
		End Function

		''' <summary>
		''' Renders one position's text through the pattern query. The query has no Deleted filter,
		''' so archived positions are still rendered. Errors give empty text.
		''' </summary>
		Public Shared Function PositionText(PositionID As Integer) As String
			Using sql As New ElvaLia.SQLClient.SQLCommand
				Try
					sql.CommandText = "SELECT Positions.Position as PositionText FROM (" & TablePositionsWithPattern() & ") Positions where Positions.ID=" & PositionID
					Return sql.ScalarString
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return ""
				End Try
			End Using
		End Function

		''' <summary>
		''' Pattern [S][PA][U][RA][RE][PO][O][OP]
		''' </summary>
		''' <param name="Sektor"></param>
		''' <param name="Patro"></param>
		''' <param name="Ulice"></param>
		''' <param name="Rada"></param>
		''' <param name="Regal"></param>
		''' <param name="Police"></param>
		''' <param name="Oddil"></param>
		''' <param name="OddilPolice"></param>
		''' <returns></returns>
		Public Shared Function PositionTextFromParts(WarehouseID As Integer, Sektor As String, Patro As String, Ulice As String, Rada As String, Regal As String, Police As String, Oddil As String, OddilPolice As String, PositionPattern As String) As String
			Try
				Dim str As String = PositionPattern
				' An empty pattern falls back to the configured one. A Nothing pattern throws at
				' Length, and the catch then returns a single space.
				If str.Length = 0 Then
					str = Config.Configuration(Of Ixleza.ERP.Config.Global.Products.General).O.PositionPattern
				End If

				' The placeholders are replaced in the same order as the SQL REPLACE chain. In
				' .NET, a Nothing part removes its placeholder, just as isnull(..., '') does in
				' the query. Example: pattern '[S]-[RA]/[O]' with Sektor 'B', Rada '12' and Oddil
				' '3' gives 'B-12/3'.
				str = str.Replace("[S]", Sektor).Replace("[PA]", Patro).Replace("[U]", Ulice).Replace("[RA]", Rada)
				str = str.Replace("[RE]", Regal).Replace("[PO]", Police).Replace("[O]", Oddil).Replace("[OP]", OddilPolice)

				Return str
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Return " "
			End Try
		End Function


		''' <summary>
		''' Pokud se napríklad nezmeni pouze Sektor (napr z BB na BC), tak aktualizuj existingPositionID
		''' </summary>
		''' <param name="existingPositionID"></param>
		''' <param name="WarehouseID"></param>
		''' <param name="velikostID"></param>
		''' <param name="patro"></param>
		''' <param name="ulice"></param>
		''' <param name="rada"></param>
		''' <param name="regal"></param>
		''' <param name="police"></param>
		''' <param name="oddil"></param>
		''' <param name="oddilPolice"></param>
		''' <param name="sektor"></param>
		''' <param name="userID"></param>
		''' <param name="positionType"></param>
		''' <param name="AutoArchivate"></param>
		Public Shared Sub AddOrUpdatePosition(existingPositionID As Integer, WarehouseID As Integer, velikostID As Integer, patro As String, ulice As String, rada As String, regal As String, police As String, oddil As String, oddilPolice As String, sektor As String, userID As String, positionType As PositionType, AutoArchivate As Boolean)
			Using sql As New ElvaLia.SQLClient.SQLCommand
				Try
					' An existingPositionID of -1 triggers a lookup by parts; any other value is
					' used as the row ID as given. If the lookup finds nothing, or the given ID is
					' 0 or below, Database.Table.AddRow creates a row and its returned key is
					' used. Example: -1 with parts matching row 57 updates 57; with no match, the
					' new key is updated and Inserted is True.
					Dim PKInsert As Integer = existingPositionID
					Dim Inserted As Boolean = False
					If PKInsert = -1 Then PKInsert = PositionID(WarehouseID, sektor, patro, ulice, rada, regal, police, oddil, oddilPolice)
					If Not PKInsert > 0 Then
						PKInsert = CInt(Database.Table.AddRow("SKLAD_CIS_Pozice"))
						Inserted = True
					End If

					' One UPDATE serves both paths. The text returned by each AddParameter call is
					' placed into the SQL. Created_UserID and Created_Date are set only for a
					' freshly added row; otherwise they are assigned to themselves and keep their
					' old values. positionType goes into Expedition as its integer value, and
					' AutoArchivate is stored as 1 or 0.
					Dim sqlCommand As String = "
	UPDATE		SKLAD_CIS_Pozice 
	Set			ID_Sklad=" & sql.AddParameter("@skladID", SqlDbType.Int, WarehouseID) & ", 
				ID_Velikost=" & sql.AddParameter("@idVelikost", SqlDbType.Int, velikostID) & ", 
				Patro=" & sql.AddParameter("@patro", SqlDbType.NVarChar, patro) & ", 
				Ulice=" & sql.AddParameter("@ulice", SqlDbType.NVarChar, ulice) & ", 
				Rada=" & sql.AddParameter("@rada", SqlDbType.NVarChar, rada) & ", 
				Regal=" & sql.AddParameter("@regal", SqlDbType.NVarChar, regal) & ", 
				Police=" & sql.AddParameter("@police", SqlDbType.NVarChar, police) & ", 
				Oddil=" & sql.AddParameter("@oddil", SqlDbType.NVarChar, oddil) & ", 
				OddilPolice=" & sql.AddParameter("@oddilPolice", SqlDbType.NVarChar, oddilPolice) & ", 
				Expedition=" & sql.AddParameter("@expedition", SqlDbType.Int, positionType) & ", 
				Sektor=" & sql.AddParameter("@sektor", SqlDbType.NVarChar, sektor) & ", 
				AutoArchivate=" & sql.AddParameter("@AutoArchivate", SqlDbType.Int, If(AutoArchivate = True, 1, 0)) & ", 
				Created_UserID=" & If(Inserted = True, sql.AddParameter("@userID", SqlDbType.Int, userID), "Created_UserID") & ", 
				Created_Date=" & If(Inserted = True, "GetDate()", "Created_Date") & "
	WHERE		ID=" & sql.AddParameter("@existingPositionID", SqlDbType.Int, PKInsert)

					sql.CommandText = sqlCommand
					' Failures are only logged, and the caller gets no result. A row created by
					' AddRow stays in the table even if this UPDATE then fails.
					sql.ExecuteNonQuery
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				End Try
			End Using
		End Sub

		''' <summary>
		''' True only when the stored IsBlocked equals 1. The comparison gives a Boolean, and CDbl
		''' turns True into -1 and False into 0, so any nonzero OutputValue means blocked. Errors
		''' read as not blocked. The setter writes 1 or 0.
		''' </summary>
		Public Shared Property IsBlocked(PositionID As Integer) As Boolean
			Get
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						Dim OutputValue As Double = 0
						sql.CommandText = "
	SELECT		IsBlocked 
	FROM		SKLAD_CIS_Pozice	with (nolock) 
	WHERE		ID = " & PositionID
						OutputValue = CDbl(sql.ScalarInt32 = 1)
						Return If(OutputValue = 0, False, True)
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return False
					End Try
				End Using
			End Get
			Set(value As Boolean)
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			IsBlocked = " & If(value = True, 1, 0) & " 
	WHERE		ID = " & PositionID
						sql.ExecuteNonQuery
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Sends one UPDATE per 100 IDs, each with an IN list. Example: 250 IDs give three UPDATEs
		''' of 100, 100 and 50. A Nothing or empty list does nothing. If a batch fails, later
		''' batches are not sent and earlier ones stay written.
		''' </summary>
		Public Shared WriteOnly Property AreBlocked(PositionIDs As List(Of Int32)) As Boolean
			Set(value As Boolean)
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						If PositionIDs IsNot Nothing AndAlso PositionIDs.Count > 0 Then
							Dim str As String = ""
							Dim count As Integer = 0
							For Each positionID As Int32 In PositionIDs
								' The first ID of each batch goes in without a leading comma, so
								' the IN list stays valid after the reset below.
								str &= If(str.Length = 0, CStr(positionID), "," & positionID)

								count += 1
								If count Mod 100 = 0 Then
									sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			IsBlocked = " & If(value = True, 1, 0) & " 
	WHERE		ID IN (" & str & ") "
									sql.ExecuteNonQuery

									str = ""
									count = 0
								End If
							Next

							' count is above zero only when the last batch was not full. With
							' exactly 200 IDs, both batches were sent inside the loop and this
							' step is skipped.
							If count > 0 Then
								sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			IsBlocked = " & If(value = True, 1, 0) & " 
	WHERE		ID IN (" & str & ") "
								sql.ExecuteNonQuery
							End If
						End If
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Vraci informace o zadane pozici
		''' </summary>
		''' <param name="PositionID"></param>
		''' <returns></returns>
		Public Shared Function GetPositionInfo(PositionID As Integer) As PositionInfo
			Try
				' Starts from ID -1, Regular and empty name, which is returned unchanged when the
				' ID does not exist or is marked Deleted.
				Dim positionInfo As New PositionInfo(-1, PositionType.Regular, "")

				Using sql As New ElvaLia.SQLClient.SQLCommand
					Dim PositionsTable As String = TablePositionsWithPattern()

					sql.CommandText = " 
	SELECT		SKLAD_CIS_Pozice.ID, 
				SKLAD_CIS_Pozice.Expedition, 
				Positions.Position 
	FROM		SKLAD_CIS_Pozice					with (nolock) 
	LEFT JOIN	(" & PositionsTable & ") Positions ON Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.Deleted = 0 AND SKLAD_CIS_Pozice.ID=" & PositionID
					If sql.Read() = True Then
						' Expedition is read through its text form, so a NULL value goes through
						' ToInt32 as empty text. The query's sort rank, by contrast, treats NULL
						' as Regular. The rendered name is trimmed.
						positionInfo = New PositionInfo(sql.Reader("ID").ToString.ToInt32(-1), sql.Reader("Expedition").ToString.ToInt32(), sql.Reader("Position").ToString.Trim)
					End If
				End Using

				Return positionInfo
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Return New PositionInfo(-1, PositionType.Regular, "")
			End Try
		End Function

		''' <summary>
		''' Vraci seznam všech pozic pro zadany sklad
		''' </summary>
		''' <param name="FilterPositionType">Filtr jen pro Expedición</param>
		''' <param name="WarehouseID"></param>
		''' <returns></returns>
		Public Shared Function GetListOfPositions(WarehouseID As Integer, FilterPositionType As Boolean, PositionType As PositionType) As List(Of PositionInfo)
			Using sql As New ElvaLia.SQLClient.SQLCommand
				Try
					Dim positions As New List(Of PositionInfo)
					Dim PositionsTable As String = TablePositionsWithPattern()

					' Lists the warehouse's non-deleted positions. With FilterPositionType set,
					' only rows whose Expedition equals PositionType are kept, so NULL rows are
					' excluded even for Regular. Rows are ordered by type rank, then by rendered
					' text compared as text: with pattern '[RE]', Regal '10' sorts before '9'.
					sql.CommandText = " 
	SELECT		SKLAD_CIS_Pozice.ID, 
				SKLAD_CIS_Pozice.Expedition, 
				Positions.Position 
	FROM		SKLAD_CIS_Pozice					with (nolock) 
	LEFT JOIN	(" & PositionsTable & ") Positions ON Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_Sklad = " & WarehouseID & " 
			" & If(FilterPositionType = True, "AND SKLAD_CIS_Pozice.Expedition = " & PositionType, "") & " 
          AND SKLAD_CIS_Pozice.Deleted = 0 
	ORDER BY	Positions.PositionTypeOrderable, Positions.Position "
					While sql.Read()
						positions.Add(New PositionInfo(sql.Reader("ID").ToString.ToInt32(-1), sql.Reader("Expedition").ToString.ToInt32(), sql.Reader("Position").ToString.Trim))
					End While

					Return positions
				Catch ex As Exception
					' Unlike the other members, errors reach the caller here instead of being
					' logged.
					Throw ex
				End Try
			End Using
		End Function

		''' <summary>
		''' Marks the row deleted instead of removing it, so GetPositionInfo and GetListOfPositions
		''' skip it. PositionID and PositionText do not filter on Deleted and still find it. The
		''' user ID is read from Session.Info.User at call time.
		''' </summary>
		Public Shared Sub ArchivatePosition(PositionID As Integer)
			Using sql As New ElvaLia.SQLClient.SQLCommand
				Try
					sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			Deleted = 1, 
				Deleted_Date = GETDATE(), 
				Deleted_UserID = " & Session.Info.User.ID & " 
	WHERE		ID = " & PositionID
					sql.ExecuteNonQuery
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				End Try
			End Using
		End Sub

		''' <summary>
		''' Uses the same 100-ID batching and remainder step as AreBlocked, but sets AutoArchivate
		''' to 1 or 0.
		''' </summary>
		Public Shared WriteOnly Property AreAutoArchivate(PositionIDs As List(Of Int32)) As Boolean
			Set(value As Boolean)
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						If PositionIDs IsNot Nothing AndAlso PositionIDs.Count > 0 Then
							Dim str As String = ""
							Dim count As Integer = 0
							For Each positionID As Int32 In PositionIDs
								str &= If(str.Length = 0, CStr(positionID), "," & positionID)

								count += 1
								If count Mod 100 = 0 Then
									sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			AutoArchivate = " & If(value = True, 1, 0) & " 
	WHERE		ID IN (" & str & ") "
									sql.ExecuteNonQuery

									str = ""
									count = 0
								End If
							Next

							If count > 0 Then
								sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			AutoArchivate = " & If(value = True, 1, 0) & " 
	WHERE		ID IN (" & str & ") "
								sql.ExecuteNonQuery
							End If
						End If
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' The setter stores Nothing as empty text rather than NULL. Because of that, the
		''' part-based PositionID can still match the row when given an empty Sektor.
		''' </summary>
		Public Shared Property Sector(PositionID As Integer) As String
			Get
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						sql.CommandText = "SELECT Sektor FROM SKLAD_CIS_Pozice with (nolock) WHERE ID=" & PositionID
						Return sql.ScalarString
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						sql.CommandText = "UPDATE SKLAD_CIS_Pozice SET Sektor = @Sektor WHERE ID=" & PositionID
						sql.AddParameter("@Sektor", SqlDbType.NVarChar, If(value, ""))
						sql.ExecuteNonQuery
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Sets one Sektor value on all listed IDs in a single UPDATE, with no batching. An empty
		''' list does nothing. A Nothing list throws at Count, and the catch logs it.
		''' </summary>
		Public Shared WriteOnly Property Sector(PositionIDs As List(Of Int32)) As String
			Set(value As String)
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						If PositionIDs.Count > 0 Then
							sql.CommandText = "	UPDATE SKLAD_CIS_Pozice SET Sektor = @Sektor WHERE ID IN (" & String.Join(", ", PositionIDs) & ")"
							sql.AddParameter("@Sektor", SqlDbType.NVarChar, If(value, ""))
							sql.ExecuteNonQuery
						End If
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Writes the enum's integer value into Expedition for all listed IDs in one UPDATE. This
		''' is the column the pattern query ranks and that GetListOfPositions filters on.
		''' </summary>
		Public Shared WriteOnly Property LocationType(PositionIDs As List(Of Int32)) As PositionType
			Set(value As PositionType)
				Using sql As New ElvaLia.SQLClient.SQLCommand
					Try
						If PositionIDs IsNot Nothing AndAlso PositionIDs.Count > 0 Then
							sql.CommandText = "
	UPDATE		SKLAD_CIS_Pozice 
	SET			Expedition = " & value & " 
	WHERE		ID IN (" & String.Join(", ", PositionIDs) & ") "
							sql.ExecuteNonQuery
						End If
					Catch ex As Exception
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

	End Class

End Namespace
