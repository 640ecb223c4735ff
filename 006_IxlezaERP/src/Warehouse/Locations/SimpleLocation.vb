' Stores free-text location strings for warehouse items in two tables and bundles the settings
' that steer how locations are chosen and sorted. SimpleLocation reads and upserts Pozice in
' SKLAD_Karty_Skupiny_PoziceZ by group and warehouse. SimpleSupplierLocation reads and updates
' Pozice_Zjednodusena in SKLAD_Karty, and its other writers end in the single-ID setter. Database
' errors are logged, not thrown: failed reads return an empty string. SortSettings holds each
' setting twice, typed and raw, and loads and saves the two halves separately.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Catalogs.Products


Namespace Warehouse.Locations

	Public Class SimpleLocation

		''' <summary>
		''' The integer IDs are concatenated into the SQL text and the result comes from
		''' ScalarString, so a logged failure reads the same as an empty location.
		''' </summary>
		Public Shared Property LocationText(IDSkupina As Integer, IDSklad As Integer) As String
			Get
				Using cmd As New SQLClient.SQLCommand

					Try
						cmd.CommandText = "Select Pozice FROM SKLAD_Karty_Skupiny_PoziceZ With (nolock) WHERE ID_Skupina=" & IDSkupina & " And ID_Sklad=" & IDSklad
						Return cmd.ScalarString
					Catch ex As Exception
						Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
						Return ""
					End Try
				End Using
			End Get
			Set(ByVal value As String)
				Using cmd As New SQLClient.SQLCommand
					Try
						' Strips leading and trailing spaces, carriage returns and line feeds. A
						' Nothing value makes Trim throw, which is caught and logged, so nothing
						' is written.
						value = value.Trim(New Char() {" "c, vbCrLf, vbCr, vbLf})
						' Upsert in one batch: an existing row for this group and warehouse is
						' updated, otherwise one is inserted. The text goes in as an NVarChar
						' parameter after CorrectSQLString with 100, once in each branch.
						cmd.CommandText = vbCrLf &
							vbTab & "If EXISTS (Select * FROM SKLAD_Karty_Skupiny_PoziceZ with (nolock) WHERE ID_Skupina=" & IDSkupina & " And ID_Sklad=" & IDSklad & ") " & vbCrLf &
							vbTab & vbTab & "BEGIN" & vbTab & vbTab & vbCrLf &
							vbTab & vbTab & vbTab & "UPDATE" & vbTab & "SKLAD_Karty_Skupiny_PoziceZ Set Pozice=" & cmd.AddParameter("Pozice", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLString(value, 100)) & " WHERE " &
							" ID_Skupina=" & IDSkupina & " AND ID_Sklad=" & IDSklad & "  " & vbCrLf &
							vbTab & vbTab & "END" & vbTab & vbTab & vbCrLf &
							vbTab & "ELSE" & vbTab & vbTab & vbCrLf &
							vbTab & vbTab & "BEGIN" & vbTab & vbTab & vbCrLf &
							vbTab & vbTab & vbTab & "INSERT INTO" & vbTab & "SKLAD_Karty_Skupiny_PoziceZ  (ID_Skupina,ID_Sklad,Pozice)" & vbTab &
								"SELECT " & IDSkupina & "," & IDSklad & ", " & cmd.AddParameter("Pozice", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLString(value, 100)) & "  " & vbCrLf &
							vbTab & vbTab & "END" & vbTab & vbTab
						cmd.ExecuteNonQuery()
					Catch ex As Exception
						Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					End Try
				End Using
			End Set
		End Property

	End Class

	Public Class SimpleSupplierLocation

		Public Shared Property LocationText(IDProdukt As Integer, IDSklad As Integer) As String
			Get
				Using cmd As New SQLClient.SQLCommand
					Try
						cmd.CommandText = "SELECT Pozice_Zjednodusena FROM SKLAD_Karty with (nolock) WHERE ID_Produkt=" & IDProdukt & " AND ID_Sklad=" & IDSklad
						Return cmd.ScalarString
					Catch ex As Exception
						Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
						Return ""
					End Try
				End Using
			End Get
			Set(ByVal value As String)
				Try
					' Only an ID above zero is written, through the single-ID overload. Zero or a
					' negative result skips the write silently, and no row is inserted.
					Dim IDSkupinaPoziceZ As Integer = WhsCard.GetID(IDProdukt, IDSklad, False)
					If IDSkupinaPoziceZ > 0 Then
						LocationText(IDSkupinaPoziceZ) = value
					End If
				Catch ex As Exception
					Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Set
		End Property

		Public Shared Property LocationText(IDSkladKarta As Integer) As String
			Get
				Using cmd As New SQLClient.SQLCommand
					Try
						cmd.CommandText = "SELECT Pozice_Zjednodusena FROM SKLAD_Karty with (nolock) WHERE ID=" & IDSkladKarta
						Return cmd.ScalarString
					Catch ex As Exception
						Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
						Return ""
					End Try
				End Using
			End Get
			Set(ByVal value As String)
				Using cmd As New SQLClient.SQLCommand
					Try
						' This is a plain UPDATE with no insert branch, so an ID with no row
						' changes nothing. The text passes through CorrectSQLString with 50 rather
						' than 100, and without the Trim the group setter applies.
						cmd.CommandText = vbCrLf & _
							vbTab & "UPDATE" & vbTab & "SKLAD_Karty " & vbCrLf & _
							vbTab & "SET" & vbTab & vbTab & "Pozice_Zjednodusena = " & cmd.AddParameter("@Pozice", SqlDbType.NVarChar, SQLClient.Utils.Strings.CorrectSQLString(value, 50)) & " " & vbCrLf & _
							vbTab & "WHERE" & vbTab & "ID = " & IDSkladKarta
						cmd.ExecuteNonQuery()
					Catch ex As Exception
						Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Merges two cards' location lists into the second card. Entries from the source card come
		''' first in order, then the new entries from the target, with empty and exactly repeated
		''' (case-sensitive) entries dropped. For example, lists A,B and B,C give "A, B, C". A
		''' failed read counts as empty, so the target is then rewritten from the other side alone.
		''' </summary>
		Public Shared Sub CopyLocations(IDSkladKarta As Integer, IDSkladKartaNova As Integer)
			Try

				Dim Pozice As String = LocationText(IDSkladKarta)
				Dim PoziceNova As String = LocationText(IDSkladKartaNova)

				Dim PozicieList As List(Of String) = Pozice.NxSplit(",", StringSplitOptions.RemoveEmptyEntries).ToList
				Dim PozicieListNova As List(Of String) = PoziceNova.NxSplit(",", StringSplitOptions.RemoveEmptyEntries).ToList

				Dim CelkovyPoziceList As New List(Of String)
				If PozicieList IsNot Nothing Then
					For Each pozicia As String In PozicieList
						If pozicia.Length > 0 Then
							If CelkovyPoziceList.Contains(pozicia) = False Then
								CelkovyPoziceList.Add(pozicia)
							End If
						End If
					Next
				End If
				If PozicieListNova IsNot Nothing Then
					For Each pozicia As String In PozicieListNova
						If pozicia.Length > 0 Then
							If CelkovyPoziceList.Contains(pozicia) = False Then
								CelkovyPoziceList.Add(pozicia)
							End If
						End If
					Next
				End If

				' The write goes through the single-ID setter, so it only updates an existing card
				' row.
				LocationText(IDSkladKartaNova) = String.Join(", ", CelkovyPoziceList)

			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

	End Class

	Public Class SortSettings

		''' <summary>
		''' Each setting has a RawValue integer defaulting to -2 beside a typed property defaulting
		''' to _NA or False, and nothing keeps the two in sync.
		''' </summary>
		Public Property SelectingLocationsTypeRawValue As Integer = -2
		Public Property SelectingLocationsType As SelectingLocationsType = Locations.SelectingLocationsType._NA
		Public Property LocationTextTypeForSortRawValue As Integer = -2
		Public Property LocationTextTypeForSort As LocationTextTypeForSort = Locations.LocationTextTypeForSort._NA
		Public Property AlwaysUseReceivingPositionsRawValue As Integer = -2
		Public Property AlwaysUseReceivingPositions As Boolean = False
		Public Property AlwaysUsePickingPositionsRawValue As Integer = -2
		Public Property AlwaysUsePickingPositions As Boolean = False
		Public Property UsePalletPositionsOnlyIfNecessaryRawValue As Integer = -2
		Public Property UsePalletPositionsOnlyIfNecessary As Boolean = False


		''' <summary>
		''' Fills only the typed properties, leaving the RawValue fields at -2. Any exception
		''' discards the partly filled object and returns defaults.
		''' </summary>
		Public Shared Function LoadForReleaseByWarehouse(WarehouseID As Integer) As SortSettings
			Try
				Dim _SortSettings As New SortSettings
				_SortSettings.SelectingLocationsType = Company.Warehouse.ReleaseSelectingLocationsType(WarehouseID)
				_SortSettings.LocationTextTypeForSort = Company.Warehouse.LocationTextTypeForSort(WarehouseID)
				_SortSettings.AlwaysUseReceivingPositions = Company.Warehouse.AlwaysUseReceivingPositions(WarehouseID)
				_SortSettings.AlwaysUsePickingPositions = Company.Warehouse.AlwaysUsePickingPositions(WarehouseID)
				_SortSettings.UsePalletPositionsOnlyIfNecessary = Company.Warehouse.UsePalletPositionsOnlyIfNecessary(WarehouseID)
				Return _SortSettings
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return New SortSettings
			End Try
		End Function

		Public Shared Function LoadForReleaseByWarehouseRawData(WarehouseID As Integer) As SortSettings
			Try
				Dim _SortSettings As New SortSettings
				_SortSettings.SelectingLocationsTypeRawValue = Company.Warehouse.ReleaseSelectingLocationsType_RawValue(WarehouseID)
				_SortSettings.LocationTextTypeForSortRawValue = Company.Warehouse.LocationTextTypeForSort_RawValue(WarehouseID)
				_SortSettings.AlwaysUseReceivingPositionsRawValue = Company.Warehouse.AlwaysUseReceivingPositions_RawValue(WarehouseID)
				_SortSettings.AlwaysUsePickingPositionsRawValue = Company.Warehouse.AlwaysUsePickingPositions_RawValue(WarehouseID)
				_SortSettings.UsePalletPositionsOnlyIfNecessaryRawValue = Company.Warehouse.UsePalletPositionsOnlyIfNecessary_RawValue(WarehouseID)
				Return _SortSettings
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return New SortSettings
			End Try
		End Function

		''' <summary>
		''' Fixed settings that ignore any warehouse. The raw values remain -2.
		''' </summary>
		Public Shared Function LoadForFillingSectors() As SortSettings
			Try
				Dim _SortSettings As New SortSettings
				_SortSettings.SelectingLocationsType = Locations.SelectingLocationsType.NearestPositionFirst
				_SortSettings.LocationTextTypeForSort = Locations.LocationTextTypeForSort.FullPosition
				_SortSettings.AlwaysUseReceivingPositions = False
				_SortSettings.AlwaysUsePickingPositions = False
				_SortSettings.UsePalletPositionsOnlyIfNecessary = False
				Return _SortSettings
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				Return New SortSettings
			End Try
		End Function

		''' <summary>
		''' Saves only the RawValue fields, so an instance from LoadForReleaseByWarehouse or
		''' LoadForFillingSectors writes -2 for every setting unless its raw values were set first.
		''' </summary>
		Public Sub SaveForReleaseByWarehouseRawData(WarehouseID As Integer)
			SaveForReleaseByWarehouseRawData(WarehouseID, Me)
		End Sub
		''' <summary>
		''' The five writes are separate calls: if one throws, the earlier ones stay written and the
		''' rest are skipped.
		''' </summary>
		Public Shared Sub SaveForReleaseByWarehouseRawData(WarehouseID As Integer, SortSettings As SortSettings)
			Try
				Company.Warehouse.ReleaseSelectingLocationsType_RawValue(WarehouseID) = SortSettings.SelectingLocationsTypeRawValue
				Company.Warehouse.LocationTextTypeForSort_RawValue(WarehouseID) = SortSettings.LocationTextTypeForSortRawValue
				Company.Warehouse.AlwaysUseReceivingPositions_RawValue(WarehouseID) = SortSettings.AlwaysUseReceivingPositionsRawValue
				Company.Warehouse.AlwaysUsePickingPositions_RawValue(WarehouseID) = SortSettings.AlwaysUsePickingPositionsRawValue
				Company.Warehouse.UsePalletPositionsOnlyIfNecessary_RawValue(WarehouseID) = SortSettings.UsePalletPositionsOnlyIfNecessaryRawValue
			Catch ex As Exception
				Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

	End Class

End Namespace
