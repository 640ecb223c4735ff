' Reads and writes warehouse sectors, groups of sectors and per-item minimums kept in SQL tables,
' and each operation opens its own SQLCommand. Sector and SectorGroup work the same way: CreateNew
' inserts a bare row, uses Exists to pick an unused placeholder name, then Save fills the row with
' an UPDATE. Load builds an optional WHERE clause from a warehouse filter and a bulk table of IDs,
' and LoadByWarehouse and LoadByID are thin wrappers over it. Group membership lives in
' SKLAD_CIS_SectorsInGroups: FillSectorGroupWithSectors reads it and attaches Sector objects,
' while SaveSectorsToSectorGroup replaces it wholesale. Most database methods catch and log
' exceptions and return an empty collection, a default object or False instead of rethrowing.
Option Explicit On
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors


Namespace Warehouse.Locations
''' <summary>
''' Outer container: the nested Sector and SectorGroup classes handle their own tables, while the
''' shared members below manage minimums in SKLAD_Produkty_MinMaxOnPositions and the compatibility
''' conversions.
''' </summary>
Public Class Sectors

	Public Class Sector

		''' <summary>
		''' -1 marks an object not read from or created in the database; LoadByID returns such a
		''' default instance when no row matches, so callers can test for ID = -1.
		''' </summary>
		Public Property ID As Integer = -1
		Public Property WarehouseID As Integer = -1
		Public Property Name As String = ""

		Public Sub New()

		End Sub

		Public Sub New(ByVal ID As Integer, ByVal WarehouseID As Integer, ByVal Name As String)
			Me.ID = ID
			Me.WarehouseID = WarehouseID
			Me.Name = Name
		End Sub

		Public Overrides Function ToString() As String
			Return Name
		End Function

		''' <summary>
		''' Create new Sector
		''' </summary>
		''' <param name="WarehouseID">WarehouseID to create Sector in</param>
		''' <returns>ID of created Sector, -1 if created failed</returns>
		Public Shared Function CreateNew(ByVal WarehouseID As Integer) As Integer
			Try
				Dim Item As New Sector
				' AddRow inserts a bare row first so the new ID exists before the name check;
				' passing that ID to Exists stops the fresh row from colliding with itself.
				Item.ID = Database.Table.AddRow("SKLAD_CIS_Sektory")
				Item.WarehouseID = WarehouseID
				Item.Name = "New"
				' Suffixes count up from 1 until the name is free in the warehouse: with "New" and
				' "New1" taken, the sector is saved as "New2".
				Dim i As Integer = 0
				Do While Exists(Item.WarehouseID, Item.Name, Item.ID)
					i += 1
					Item.Name = "New" & i
				Loop
				' Save only issues an UPDATE, which works here because AddRow already created the
				' row.
				Item.Save()
				Return Item.ID
			Catch ex As Exception
				' An exception reaching this point yields -1 and is not logged.
				Return -1
			End Try
		End Function
		''' <summary>
		''' Load all Sectors at certain warehouse
		''' </summary>
		''' <param name="WarehouseID">ID of warehouse to load sectors at</param>
		Public Shared Function LoadByWarehouse(ByVal WarehouseID As Integer) As SortedList(Of Integer, Sector)
			' An empty ID list means no ID filter, so this returns every sector of the warehouse
			' keyed by ID, or all sectors when WarehouseID <= 0.
			Return Sectors.Sector.Load(WarehouseID, New List(Of Integer))
		End Function

		''' <summary>
		''' Load sector with selected ID
		''' </summary>
		''' <param name="ID">ID of sector to load</param>
		''' <returns>Loaded sector</returns>
		Public Shared Function LoadByID(ByVal ID As Integer) As Sector
			Try
				' Warehouse -1 turns off the warehouse filter and leaves only the single-ID bulk
				' filter.
				Dim Items As SortedList(Of Integer, Sector) = Sectors.Sector.Load(-1, New List(Of Integer)({ID}))
				If Items.ContainsKey(ID) = True Then Return Items(ID)
				' A missing row gives a default Sector with ID -1 rather than Nothing.
				Return New Sector
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
				Return New Sector
			End Try
		End Function

		''' <summary>
		''' Load Sectors by various parameters
		''' </summary>
		''' <param name="WarehouseID">WarehouseID to load sectors for <= 0 to not filter</param>
		''' <param name="IDs">IDs of sectors to load, empty list to not filter</param>
		Public Shared Function Load(ByVal WarehouseID As Integer, ByVal IDs As List(Of Integer)) As SortedList(Of Integer, Sector)
			Using sqlCmd As New SQLCommand
				Try
					'create output collection
					Dim Items As New SortedList(Of Integer, Sector)

					' Nothing is treated like an empty list, meaning no ID filter.
					If IDs Is Nothing = True Then IDs = New List(Of Integer)

					'init WHERE condition taking into account parameters
					Dim Where As String = ""
					' Filters combine with AND; with WarehouseID 3 and IDs {5, 8} the clause
					' becomes WarehouseID = 3 AND ID IN (SELECT ID FROM the bulk table).
					If WarehouseID > 0 Then Where &= If(Where.Length > 0, " AND ", "") & " WarehouseID = " & WarehouseID & " "

					'Fill bulk table with IDs
					If IDs.Count > 0 Then
						' The IDs go into a bulk table attached to sqlCmd instead of a literal
						' list; the table is committed before its alias is placed in the query
						' text.
						With sqlCmd.Bulk.Add("IDs")
							.Columns.Add("ID", GetType(Integer))
							For Each IDx As Integer In IDs
								With .Rows.Add
									.Item("ID") = IDx
								End With
							Next
							.Commit()
						End With

						'Add parameter using IDs in bulk table
						Where &= If(Where.Length > 0, " AND ", "") & " ID IN (SELECT ID FROM " & sqlCmd.Bulk("IDs").TableAlias & ") "
					End If

					' Without any filter the WHERE clause is omitted and the whole table is read;
					' the nolock hint reads without waiting on locks, so uncommitted rows can
					' appear.
					sqlCmd.CommandText = "
	SELECT		ID, 
				WarehouseID, 
				Name 
	FROM		SKLAD_CIS_Sektory		with (nolock) 
	" & If(Where.Length > 0, "WHERE		" & Where, "") & "
	 "
					Do While sqlCmd.Read
						' Rows are keyed by ID, so the returned list is ordered by ascending
						' sector ID whatever order the query returns.
						Dim Item As New Sector(sqlCmd.Reader("ID").ToString.ToInt32, sqlCmd.Reader("WarehouseID").ToString.ToInt32, sqlCmd.Reader("Name").ToString)
						Items.Add(Item.ID, Item)
					Loop

					Return Items
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					' On any error the caller gets an empty list, which apart from the log entry
					' looks the same as no matching sectors.
					Return New SortedList(Of Integer, Sector)
				End Try
			End Using
		End Function

		Public Function Save() As Boolean
			Return Save(Me)
		End Function
		''' <summary>
		''' Save Sector
		''' </summary>
		Public Shared Function Save(ByVal Sector As Sectors.Sector) As Boolean
			Using sqlCmd As New SQLCommand
				Try
					' Only an UPDATE is issued, so the row must already exist. WarehouseID and
					' Name go through AddParameter, whose returned text is spliced into the SET
					' clause, while the integer ID is concatenated directly.
					sqlCmd.CommandText = "
	UPDATE		SKLAD_CIS_Sektory 
	SET			WarehouseID = " & sqlCmd.AddParameter("WarehouseID", SqlDbType.Int, Sector.WarehouseID) & ", 
				Name = " & sqlCmd.AddParameter("Name", SqlDbType.NVarChar, Sector.Name) & " 
	WHERE		ID = " & Sector.ID & " 
	 "
					sqlCmd.ExecuteNonQuery()

					Return True
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					Return False
				End Try
			End Using
		End Function

		''' <summary>
		''' Check whether Sector with selected name exists in selected warehouse
		''' </summary>
		''' <param name="WarehouseID">WarehouseID to check existence of Sector in</param>
		''' <param name="SectorName">Name to check existence of</param>
		''' <param name="IDToIgnore">ID of sector to ignore (if using select query when saving) 0 if not to ignore</param>
		''' <returns>True if Sector with combination WarehouseID and SectorName exists, False otherwise</returns>
		Public Shared Function Exists(ByVal WarehouseID As Integer, ByVal SectorName As String, ByVal IDToIgnore As Integer) As Boolean
			Using sqlCmd As New SQLCommand
				Try
					' Any returned row means the name is taken; ID <> @IDToIgnore lets a record
					' being renamed check its own name without matching itself.
					sqlCmd.CommandText = "
	SELECT		ID 
	FROM		SKLAD_CIS_Sektory		with (nolock) 
	WHERE		WarehouseID = @WarehouseID 
			AND Name = @SectorName 
			AND ID <> @IDToIgnore 
	"
					sqlCmd.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)
					sqlCmd.AddParameter("@SectorName", SqlDbType.NVarChar, SectorName)
					sqlCmd.AddParameter("@IDToIgnore", SqlDbType.Int, IDToIgnore)

					If sqlCmd.Read = True Then Return True
					Return False
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					' A failed query reports False, so the name counts as free.
					Return False
				End Try
			End Using
		End Function

		''' <summary>
		''' Delete sector with selected ID
		''' </summary>
		''' <param name="SectorID">ID of sector to delete</param>
		Public Shared Sub Delete(ByVal SectorID)
			' Memberships in SKLAD_CIS_SectorsInGroups are removed before the sector row, so no
			' group is left pointing at the deleted sector. There is no Try, so errors from either
			' step reach the caller, and a failure in the second step leaves the memberships
			' already deleted.
			Using sqlCmd As New SQLCommand
				sqlCmd.CommandText = "
	DELETE FROM	SKLAD_CIS_SectorsInGroups 
	WHERE		SectorID = @SectorID 
	 "
				sqlCmd.AddParameter("@SectorID", SqlDbType.Int, SectorID)
				sqlCmd.ExecuteNonQuery()
			End Using
			Database.Table.DeleteRow("SKLAD_CIS_Sektory", SectorID)
		End Sub

		''' <summary>
		''' Returns stock per sector and catalog item for one warehouse: the outer key is SectorID,
		''' the inner key is CatalogItemID, and the value is the summed positive quantity.
		''' </summary>
		Public Shared Function GetCatalogItemsInSectors(ByVal WarehouseID As Integer) As SortedList(Of Integer, SortedList(Of Integer, Double))
			Using sqlCmd As New SQLCommand
				Try
					Dim Result As New SortedList(Of Integer, SortedList(Of Integer, Double))
					' Positions are tied to sectors only by text: a sector matches when its
					' WarehouseID equals the position's ID_Sklad and its Name equals the
					' position's Sektor. The LEFT JOINs plus IS NOT NULL drop stock on positions
					' with no matching sector, and Qty > 0 drops empty or negative entries before
					' summing. Example: item 7 with quantities 2 and 5 on two positions of sector
					' 3 gives one row, so Result(3)(7) = 7.
					sqlCmd.CommandText = "
	SELECT		SKLAD_CIS_Sektory.ID										SectorID, 
				SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina				CatalogItemID, 
				Sum(isnull(SKLAD_Karty_Umisteni_Dynamicke.Qty, 0))		Qty 
	FROM		SKLAD_Karty_Umisteni_Dynamicke		with (nolock) 
	LEFT JOIN	SKLAD_CIS_Pozice					with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
	LEFT JOIN	SKLAD_CIS_Sektory					with (nolock)	ON	SKLAD_CIS_Sektory.WarehouseID = SKLAD_CIS_Pozice.ID_Sklad 
															AND	SKLAD_CIS_Sektory.Name = SKLAD_CIS_Pozice.Sektor 
	WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
			AND SKLAD_Karty_Umisteni_Dynamicke.Qty > 0 
			AND SKLAD_CIS_Sektory.ID IS NOT NULL 
	GROUP BY	SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina, 
				SKLAD_CIS_Sektory.ID "
					Do While sqlCmd.Read = True
						Dim SectorID As Integer = sqlCmd.Reader("SectorID").ToString.ToInt32
						Dim CatalogItemID As Integer = sqlCmd.Reader("CatalogItemID").ToString.ToInt32
						Dim Qty As Double = sqlCmd.Reader("Qty").ToString.ToDouble
						If Result.ContainsKey(SectorID) = False Then Result.Add(SectorID, New SortedList(Of Integer, Double))
						' GROUP BY yields one row per sector and item, so this guard only protects
						' Add from a duplicate key.
						If Result(SectorID).ContainsKey(CatalogItemID) = False Then
							Result(SectorID).Add(CatalogItemID, Qty)
						End If
					Loop
					Return Result
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					Return New SortedList(Of Integer, SortedList(Of Integer, Double))
				End Try
			End Using
		End Function
	End Class

	''' <summary>
	''' A named set of sectors within a warehouse, stored in SKLAD_CIS_SectorGroup, with membership
	''' rows in SKLAD_CIS_SectorsInGroups.
	''' </summary>
	Public Class SectorGroup
		Public Property ID As Integer = -1
		Public Property WarehouseID As Integer = -1
		Public Property Name As String = ""
		''' <summary>
		''' Keys are member sector IDs; values stay Nothing until FillSectorGroupWithSectors
		''' replaces them with loaded Sector objects. Save with SaveSectors = True persists only the
		''' keys.
		''' </summary>
		Public Property Sectors As New SortedList(Of Integer, Sector)

		Public Sub New()

		End Sub

		Public Sub New(ByVal ID As Integer, ByVal WarehouseID As Integer, ByVal Name As String)
			Me.ID = ID
			Me.WarehouseID = WarehouseID
			Me.Name = Name
		End Sub

		''' <summary>
		''' Create new SectorGroup
		''' </summary>
		''' <param name="WarehouseID">WarehouseID to create SectorGroup in</param>
		''' <returns>ID of created SectorGroup, -1 if created failed</returns>
		Public Shared Function CreateNew(ByVal WarehouseID As Integer) As Integer
			Try
				Dim Item As New SectorGroup
				' Same scheme as Sector.CreateNew: insert a row, then pick the first free name
				' among New, New1, New2 and so on.
				Item.ID = Database.Table.AddRow("SKLAD_CIS_SectorGroup")
				Item.WarehouseID = WarehouseID
				Item.Name = "New"
				Dim i As Integer = 0
				Do While Exists(Item.WarehouseID, Item.Name, Item.ID)
					i += 1
					Item.Name = "New" & i
				Loop
				' False skips writing memberships, since a new group has no sectors yet.
				Item.Save(False)
				Return Item.ID
			Catch ex As Exception
				Return -1
			End Try
		End Function
		''' <summary>
		''' Load all SectorGroup at certain warehouse
		''' </summary>
		''' <param name="WarehouseID">ID of warehouse to load SectorGroups at</param>
		Public Shared Function LoadByWarehouse(ByVal WarehouseID As Integer, ByVal FillSectors As Boolean) As SortedList(Of Integer, SectorGroup)
			' FillSectors = True adds one membership query and one sector load covering all groups
			' together, not one per group.
			Return SectorGroup.Load(WarehouseID, New List(Of Integer), FillSectors)
		End Function

		''' <summary>
		''' Load SectorGroup with selected ID
		''' </summary>
		''' <param name="ID">ID of SectorGroup to load</param>
		Public Shared Function LoadByID(ByVal ID As Integer, ByVal FillSectors As Boolean) As SectorGroup
			Try
				' Same lookup as Sector.LoadByID; a missing group yields a default instance with
				' ID -1 and no sectors.
				Dim Items As SortedList(Of Integer, SectorGroup) = SectorGroup.Load(-1, New List(Of Integer)({ID}), FillSectors)
				If Items.ContainsKey(ID) = True Then Return Items(ID)
				Return New SectorGroup
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
				Return New SectorGroup
			End Try
		End Function

		''' <summary>
		''' Load SectorGroup by various parameters
		''' </summary>
		''' <param name="WarehouseID">WarehouseID to load SectorGroups for <= 0 to not filter</param>
		''' <param name="IDs">IDs of SectorGroups to load, empty list to not filter</param>
		''' <param name="FillSectors">If True, fill sectors at Sectorgroup.Sectors</param>
		Public Shared Function Load(ByVal WarehouseID As Integer, ByVal IDs As List(Of Integer), ByVal FillSectors As Boolean) As SortedList(Of Integer, SectorGroup)
			Using sqlCmd As New SQLCommand

				Try
					'create output collection
					Dim Items As New SortedList(Of Integer, SectorGroup)

					If IDs Is Nothing = True Then IDs = New List(Of Integer)

					'init WHERE condition taking into account parameters
					Dim Where As String = ""
					' Filter building mirrors Sector.Load: WarehouseID > 0 and a non-empty ID list
					' each add a condition, joined by AND.
					If WarehouseID > 0 Then Where &= If(Where.Length > 0, " AND ", "") & " WarehouseID = " & WarehouseID & " "

					'Fill bulk table with IDs
					If IDs.Count > 0 Then
						With sqlCmd.Bulk.Add("IDs")
							.Columns.Add("ID", GetType(Integer))
							For Each IDx As Integer In IDs
								With .Rows.Add
									.Item("ID") = IDx
								End With
							Next
							.Commit()
						End With

						'Add parameter using IDs in bulk table
						Where &= If(Where.Length > 0, " AND ", "") & " ID IN (SELECT ID FROM " & sqlCmd.Bulk("IDs").TableAlias & ") "
					End If

					sqlCmd.CommandText = "
	SELECT		ID, 
				WarehouseID, 
				Name 
	FROM		SKLAD_CIS_SectorGroup		with (nolock) 
	" & If(Where.Length > 0, "WHERE		" & Where, "") & "
	 "
					Do While sqlCmd.Read
						' A row whose ID is already in Items is skipped, so only the first row per
						' ID is kept.
						If Items.ContainsKey(sqlCmd.Reader("ID").ToString) = False Then Items.Add(sqlCmd.Reader("ID").ToString.ToInt32, New SectorGroup(sqlCmd.Reader("ID").ToString.ToInt32(-1), sqlCmd.Reader("WarehouseID").ToString.ToInt32, sqlCmd.Reader("Name").ToString))
					Loop

					' Sectors are attached after all groups are read so the membership lookup can
					' use every group ID at once.
					If FillSectors = True Then FillSectorGroupWithSectors(Items)

					Return Items
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					Return New SortedList(Of Integer, SectorGroup)
				End Try
			End Using
		End Function

		''' <summary>
		''' Fills the Sectors list of each group in place using two queries: membership rows for all
		''' given group IDs, read through a bulk table, then one Sector.Load for the distinct sector
		''' IDs found.
		''' </summary>
		Public Shared Sub FillSectorGroupWithSectors(ByRef SectorGroups As SortedList(Of Integer, SectorGroup))
			Using sqlCmd As New SQLCommand
				Try
					'Load required sectors
					Dim SectorIDs As New List(Of Integer)
					With sqlCmd.Bulk.Add("IDs")
						.Columns.Add("ID", GetType(Integer))
						For Each IDx As Integer In SectorGroups.Keys
							With .Rows.Add
								.Item("ID") = IDx
							End With
						Next
						.Commit()
					End With
					sqlCmd.CommandText = "
	SELECT		SectorID, 
				SectorGroupID 
	FROM		SKLAD_CIS_SectorsInGroups		with (nolock) 
	WHERE		SectorGroupID IN (SELECT ID FROM " & sqlCmd.Bulk("IDs").TableAlias & ") 
	 "
					Do While sqlCmd.Read
						Dim SectorID As Integer = sqlCmd.Reader("SectorID").ToString.ToInt32
						Dim SectorGroupID As Integer = sqlCmd.Reader("SectorGroupID").ToString.ToInt32
						' Membership rows for groups not in the dictionary are skipped.
						If SectorGroups.ContainsKey(SectorGroupID) = False Then
							Continue Do
						End If
						' A Nothing placeholder records membership and repeated pairs are ignored,
						' while SectorIDs collects each sector once for the single load below.
						' Example: groups 1 and 2 both holding sector 9 get placeholders in both,
						' but 9 appears once in SectorIDs.
						If SectorGroups(SectorGroupID).Sectors.ContainsKey(SectorID) = False Then SectorGroups(SectorGroupID).Sectors.Add(SectorID, Nothing)
						If SectorIDs.Contains(sqlCmd.Reader("SectorID").ToString.ToInt32) = False Then SectorIDs.Add(sqlCmd.Reader("SectorID").ToString.ToInt32)
					Loop

					Dim Sectors As SortedList(Of Integer, Sector) = Sector.Load(-1, SectorIDs)
					For Each SectorGroup In SectorGroups.Values
						' Keys are copied to a list first because assigning through the indexer
						' while enumerating Keys of the same SortedList would invalidate the
						' enumeration.
						Dim SectorIDsInGroup As List(Of Integer) = SectorGroup.Sectors.Keys.ToList
						For Each SectorID In SectorIDsInGroup
							SectorGroup.Sectors(SectorID) = Sectors(SectorID)
						Next
					Next
				Catch ex As Exception
					' On error the groups keep whatever was filled so far, possibly including
					' Nothing placeholders.
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
				End Try
			End Using
		End Sub

		Public Function Save(ByVal SaveSectors As Boolean) As Boolean
			Return Save(Me, SaveSectors)
		End Function
		''' <summary>
		''' Save SectorGroup
		''' </summary>
		Public Shared Function Save(ByVal SectorGroup As SectorGroup, ByVal SaveSectors As Boolean) As Boolean
			Using sqlCmd As New SQLCommand
				Try
					' The group row is updated first; memberships are rewritten from the keys of
					' Sectors only when SaveSectors is True.
					sqlCmd.CommandText = "
	UPDATE		SKLAD_CIS_SectorGroup 
	SET			WarehouseID = " & sqlCmd.AddParameter("WarehouseID", SqlDbType.Int, SectorGroup.WarehouseID) & ", 
				Name = " & sqlCmd.AddParameter("Name", SqlDbType.NVarChar, SectorGroup.Name) & " 
	WHERE		ID = " & SectorGroup.ID & " 
	 "
					sqlCmd.ExecuteNonQuery()

					If SaveSectors = True Then SaveSectorsToSectorGroup(SectorGroup.ID, SectorGroup.Sectors.Keys.ToList)

					Return True
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					Return False
				End Try
			End Using
		End Function

		''' <summary>
		''' Replaces all memberships of a group in one batch: a DELETE of the group's rows followed
		''' by one INSERT per sector ID. Example: group 4 with sectors {2, 9} yields DELETE ...
		''' WHERE SectorGroupID = 4, then INSERT (4, 2) and INSERT (4, 9). An empty list leaves only
		''' the DELETE, which Delete uses to clear a group.
		''' </summary>
		Public Shared Sub SaveSectorsToSectorGroup(ByVal SectorGroupID As Integer, ByVal SectorIDs As List(Of Integer))
			Using sqlCmd As New SQLCommand
				Try
					Dim Inserts As String = ""
					' The integer values are concatenated into the text; a sector ID repeated in
					' the list is inserted twice.
					For Each SectorID As Integer In SectorIDs
						Inserts &= If(Inserts.Length > 0, vbNewLine, "") & vbNewLine & "	INSERT INTO SKLAD_CIS_SectorsInGroups(SectorGroupID, SectorID) 
	VALUES (" & SectorGroupID & ", " & SectorID & ") "
					Next
					sqlCmd.CommandText = "
	DELETE FROM	SKLAD_CIS_SectorsInGroups 
	WHERE		SectorGroupID = " & SectorGroupID & " 
	 
	 " & Inserts & "
	 "
					sqlCmd.ExecuteNonQuery()
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
				End Try
			End Using
		End Sub

		''' <summary>
		''' Check whether SectorGroup with selected name exists in selected warehouse
		''' </summary>
		''' <param name="WarehouseID">WarehouseID to check existence of SectorGroup in</param>
		''' <param name="SectorGroupName">Name to check existence of</param>
		''' <param name="IDToIgnore">ID of SectorGroup to ignore (if using select query when saving) 0 if not to ignore</param>
		''' <returns>True if SectorGroup with combination WarehouseID and SectorGroupName exists, False otherwise</returns>
		Public Shared Function Exists(ByVal WarehouseID As Integer, ByVal SectorGroupName As String, ByVal IDToIgnore As Integer) As Boolean
			Using sqlCmd As New SQLCommand
				Try
					' Same name check as Sector.Exists, run against SKLAD_CIS_SectorGroup; a
					' failed query counts as the name being free.
					sqlCmd.CommandText = "
	SELECT		ID 
	FROM		SKLAD_CIS_SectorGroup		with (nolock) 
	WHERE		WarehouseID = @WarehouseID 
			AND Name = @SectorGroupName 
			AND ID <> @IDToIgnore 
	"
					sqlCmd.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)
					sqlCmd.AddParameter("@SectorGroupName", SqlDbType.NVarChar, SectorGroupName)
					sqlCmd.AddParameter("@IDToIgnore", SqlDbType.Int, IDToIgnore)

					If sqlCmd.Read = True Then Return True
					Return False
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
					Return False
				End Try
			End Using
		End Function

		''' <summary>
		''' Delete SectorGroup with selected ID
		''' </summary>
		''' <param name="SectorGroupID">ID of SectorGroup to delete</param>
		Public Shared Function Delete(ByVal SectorGroupID) As Boolean
			Try
				' Memberships are cleared before the group row is deleted, so no membership row
				' refers to a removed group.
				SaveSectorsToSectorGroup(SectorGroupID, New List(Of Integer))
				Database.Table.DeleteRow("SKLAD_CIS_SectorGroup", SectorGroupID)
				Return True
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
				Return False
			End Try
		End Function
	End Class

	''' <summary>
	''' Creates a sector row for each distinct pair of position warehouse and Sektor text that has
	''' no sector yet, storing a null Sektor as an empty name. The LEFT JOIN with ID is null keeps
	''' only unmatched pairs, so running it again inserts nothing unless positions changed.
	''' </summary>
	Public Shared Sub Compatibility_CreateSectorsFromTexts()
		Using sqlCmd As New SQLCommand
			Try
				sqlCmd.CommandText = "
	INSERT INTO SKLAD_CIS_Sektory(WarehouseID, Name)  
	SELECT		DISTINCT  
				SKLAD_CIS_Pozice.ID_Sklad, 
				isnull(SKLAD_CIS_Pozice.Sektor, '') Sektor 
	FROM		SKLAD_CIS_Pozice	with (nolock) 
	LEFT JOIN	SKLAD_CIS_Sektory	with (nolock)	ON	SKLAD_CIS_Sektory.WarehouseID = SKLAD_CIS_Pozice.ID_Sklad 
													AND	SKLAD_CIS_Sektory.Name = isnull(SKLAD_CIS_Pozice.Sektor, '') 
	WHERE		SKLAD_CIS_Sektory.ID is null 
	ORDER BY	SKLAD_CIS_Pozice.ID_Sklad, isnull(SKLAD_CIS_Pozice.Sektor, '') 
	"
				sqlCmd.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
			End Try
		End Using
	End Sub

	''' <summary>
	''' Points minimum rows that still have no target (TargetID &lt;= 0) at the sector whose
	''' warehouse and name match the row's SectorName, and sets TargetType to 0. Rows with no
	''' matching sector keep their old values, and rows that already have a target are not touched.
	''' </summary>
	Public Shared Sub Compatibility_CreateMinimumsInSectorIDsFromSectorNames()
		Using sqlCmd As New SQLCommand
			Try
				sqlCmd.CommandText = "
	UPDATE		SKLAD_Produkty_MinMaxOnPositions  
	SET			TargetType = 0,  
				TargetID = Sectors.ID 
	FROM		SKLAD_Produkty_MinMaxOnPositions	MinMax		with (nolock) 
	JOIN		SKLAD_CIS_Sektory					Sectors		with (nolock)	ON	Sectors.WarehouseID = MinMax.WarehouseID 
																				AND	Sectors.Name = MinMax.SectorName 
	WHERE		MinMax.TargetID <= 0 
	"
				sqlCmd.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
			End Try
		End Using
	End Sub

	''' <summary>
	''' Set (and overwrite old if exists) Minimum for catalog item
	''' </summary>
	Public Shared Sub SetMinimum(ByVal WarehouseID As Integer, ByVal TargetType As MinimumsAtSectorsTargetTypes, ByVal TargetID As Integer, ByVal CatalogItemID As Integer, ByVal Minimum As Integer)
		Using sqlCmd As New SQLCommand
			Try
				' Negative minimums clamp to 0, and 0 means removal, so a call with -3 deletes the
				' record instead of storing it. This happens before the ID checks below, so
				' DeleteMinimum is called even for non-positive IDs.
				If Minimum < 0 Then Minimum = 0

				If Minimum = 0 Then
					DeleteMinimum(WarehouseID, TargetType, TargetID, CatalogItemID)
					Exit Sub
				End If

				' Non-positive IDs end the call quietly without writing anything.
				If WarehouseID <= 0 Then Exit Sub
				If TargetID <= 0 Then Exit Sub
				If CatalogItemID <= 0 Then Exit Sub

				Dim sSQL As String = ""
				' IF EXISTS chooses between UPDATE and INSERT within one batch, so an existing
				' record with the same four keys is overwritten rather than duplicated. Both
				' branches stamp the current session user and the server's GetDate().
				sSQL &= vbNewLine & "	IF EXISTS(SELECT * FROM SKLAD_Produkty_MinMaxOnPositions with (nolock) WHERE WarehouseID = @WarehouseID AND TargetType = @TargetType AND TargetID = @TargetID AND CatalogItemID = @CatalogItemID) "
				sSQL &= vbNewLine & "		BEGIN "
				sSQL &= vbNewLine & "			UPDATE	SKLAD_Produkty_MinMaxOnPositions "
				sSQL &= vbNewLine & "			SET		Minimum = @Minimum, "
				sSQL &= vbNewLine & "					UpdatedUserID = @UpdatedUserID, "
				sSQL &= vbNewLine & "					UpdatedDate = GetDate() "
				sSQL &= vbNewLine & "			WHERE	WarehouseID = @WarehouseID "
				sSQL &= vbNewLine & "				AND TargetType = @TargetType "
				sSQL &= vbNewLine & "				AND TargetID = @TargetID "
				sSQL &= vbNewLine & "				AND CatalogItemID = @CatalogItemID "
				sSQL &= vbNewLine & "		END "
				sSQL &= vbNewLine & "	ELSE "
				sSQL &= vbNewLine & "		BEGIN "
				sSQL &= vbNewLine & "			INSERT INTO SKLAD_Produkty_MinMaxOnPositions (WarehouseID, TargetType, TargetID, CatalogItemID, Minimum, UpdatedUserID, UpdatedDate)"
				sSQL &= vbNewLine & "			VALUES (@WarehouseID, @TargetType, @TargetID, @CatalogItemID, @Minimum,  @UpdatedUserID, GetDate()) "
				sSQL &= vbNewLine & "		END "
				sqlCmd.CommandText = sSQL
				sqlCmd.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)
				' The enum is sent as its integer value.
				sqlCmd.AddParameter("@TargetType", SqlDbType.Int, TargetType)
				sqlCmd.AddParameter("@TargetID", SqlDbType.Int, TargetID)
				sqlCmd.AddParameter("@CatalogItemID", SqlDbType.Int, CatalogItemID)
				sqlCmd.AddParameter("@Minimum", SqlDbType.Int, Minimum)
				sqlCmd.AddParameter("@UpdatedUserID", SqlDbType.Int, Session.Info.User.ID)
				sqlCmd.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
			End Try
		End Using
	End Sub
	''' <summary>
	''' Check whether selected Minimum PKU/warehouse/sector exists
	''' </summary>
	Public Shared Function ExistsMinimum(ByVal WarehouseID As Integer, ByVal TargetType As MinimumsAtSectorsTargetTypes, ByVal TargetID As Integer, ByVal CatalogItemID As Integer, ByVal IDToIgnore As Integer) As Boolean
		Using sqlCmd As New SQLCommand
			Try
				Dim sSQL As String = ""
				sSQL &= vbNewLine & "	SELECT		ID "
				sSQL &= vbNewLine & "	FROM		SKLAD_Produkty_MinMaxOnPositions	with (nolock) "
				sSQL &= vbNewLine & "	WHERE		WarehouseID = @WarehouseID "
				sSQL &= vbNewLine & "			AND TargetType = @TargetType "
				sSQL &= vbNewLine & "			AND	TargetID = @TargetID "
				sSQL &= vbNewLine & "			AND	CatalogItemID = @CatalogItemID "
				sSQL &= vbNewLine & "			AND ID <> @IDToIgnore "
				sqlCmd.CommandText = sSQL
				sqlCmd.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)
				sqlCmd.AddParameter("@TargetType", SqlDbType.Int, TargetType)
				sqlCmd.AddParameter("@TargetID", SqlDbType.Int, TargetID)
				sqlCmd.AddParameter("@CatalogItemID", SqlDbType.Int, CatalogItemID)
				sqlCmd.AddParameter("@IDToIgnore", SqlDbType.Int, IDToIgnore)

				If sqlCmd.Read = True Then Return True
				Return False
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
				Return False
			End Try
		End Using
	End Function
	''' <summary>
	''' Delete Minimum
	''' </summary>
	Public Shared Sub DeleteMinimum(ByVal WarehouseID As Integer, ByVal TargetType As MinimumsAtSectorsTargetTypes, ByVal TargetID As Integer, ByVal CatalogItemID As Integer)
		Using sqlCmd As New SQLCommand
			Try
				Dim sSQL As String = ""
				sSQL &= vbNewLine & "	DELETE FROM SKLAD_Produkty_MinMaxOnPositions "
				sSQL &= vbNewLine & "	WHERE		WarehouseID = @WarehouseID "
				sSQL &= vbNewLine & "			AND	TargetType = @TargetType "
				sSQL &= vbNewLine & "			AND	TargetID = @TargetID "
				sSQL &= vbNewLine & "			AND	CatalogItemID = @CatalogItemID "
				sSQL &= vbNewLine & "	 "
				sqlCmd.CommandText = sSQL
				sqlCmd.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID)
				sqlCmd.AddParameter("@TargetType", SqlDbType.Int, TargetType)
				sqlCmd.AddParameter("@TargetID", SqlDbType.Int, TargetID)
				sqlCmd.AddParameter("@CatalogItemID", SqlDbType.Int, CatalogItemID)
				sqlCmd.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
			End Try
		End Using
	End Sub

	''' <summary>
	''' Delete Minimum by ID
	''' </summary>
	Public Shared Sub DeleteMinimum(ByVal ID As Integer)
		Using sqlCmd As New SQLCommand
			Try
				Dim sSQL As String = ""
				sSQL &= vbNewLine & "	DELETE FROM SKLAD_Produkty_MinMaxOnPositions "
				sSQL &= vbNewLine & "	WHERE		ID = @ID "
				sSQL &= vbNewLine & "	 "
				sqlCmd.CommandText = sSQL
				sqlCmd.AddParameter("@ID", SqlDbType.Int, ID)
				sqlCmd.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
			End Try
		End Using
	End Sub
End Class
End Namespace
