' Lists, for one warehouse, the distinct sectors and sector groups that rows of
' SKLAD_Produkty_MinMaxOnPositions point at, and resolves each one to the sectors it covers.
' LoadTargets runs one query, builds a Target from each row, and fills its Sectors with one new
' Sector or with the sectors of a group loaded beforehand. Key joins type and ID into one string
' for lookups.
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Warehouse.Locations.Sectors
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Locations.MinimumsAtSectors
	Public Class Target
		Public Property Type As MinimumsAtSectorsTargetTypes = MinimumsAtSectorsTargetTypes.Sector
		Public Property TypeText As String = ""
		Public Property ID As Integer = -1
		Public Property Name As String = ""
		Public Property Sectors As SortedList(Of Integer, Sector) = New SortedList(Of Integer, Sector)

		ReadOnly Property Key As String
			Get
				Return MakeKey(Type, ID)
			End Get
		End Property

		Public Shared Function MakeKey(Type As MinimumsAtSectorsTargetTypes, ID As Integer) As String
			' The enum is concatenated as its numeric value, so an enum value of 1 with ID 15
			' gives "1_15".
			Return Type & "_" & ID
		End Function

		Public Overrides Function ToString() As String
			' Unset targets, such as the default ID of -1, display as empty text.
			Return If(ID > 0, TypeText & ": " & Name, "")
		End Function

		Public Shared Function LoadTargets(WarehouseID As Integer) As List(Of Target)
			Using SQL As New SQLCommand
				Try
					Dim List = New List(Of Target)
					' Groups are loaded once, before the row loop, so group targets resolve
					' without further queries.
					Dim SectorGroups = SectorGroup.LoadByWarehouse(WarehouseID, True)
					Dim Q = New Query
					With Q
						' DISTINCT collapses the many rows per target into one row per type, ID
						' and name.
						.Append("	SELECT		DISTINCT  ")
						.Append("				SKLAD_Produkty_MinMaxOnPositions.TargetType									TargetType, ")
						.AppendEnum(Of MinimumsAtSectorsTargetTypes)("SKLAD_Produkty_MinMaxOnPositions.TargetType", "TargetTypeText").Comma()
						.Append("				SKLAD_Produkty_MinMaxOnPositions.TargetID									TargetID, ")
						' Each join also tests TargetType, so an ID is looked up only in its own
						' type's table; when neither join matches, the name is ''.
						.Append("				isnull(isnull(SKLAD_CIS_Sektory.Name, SKLAD_CIS_SectorGroup.Name), '' )		TargetName ")
						.Append("	FROM		SKLAD_Produkty_MinMaxOnPositions	with (nolock) ")
						.Append("	LEFT JOIN	SKLAD_CIS_Sektory					with (nolock)	ON	SKLAD_CIS_Sektory.ID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
						.Append("																	AND SKLAD_Produkty_MinMaxOnPositions.TargetType = " & MinimumsAtSectorsTargetTypes.Sector & " ")
						.Append("	LEFT JOIN	SKLAD_CIS_SectorGroup				with (nolock)	ON	SKLAD_CIS_SectorGroup.ID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
						.Append("																	AND SKLAD_Produkty_MinMaxOnPositions.TargetType = " & MinimumsAtSectorsTargetTypes.SectorGroup & " ")
						.Append("	WHERE		SKLAD_Produkty_MinMaxOnPositions.WarehouseID = " & WarehouseID & " ")
						.Append("			AND	SKLAD_Produkty_MinMaxOnPositions.TargetID > 0 ")
						.Append("	")
					End With
					SQL.CommandText = Q.Text

					While SQL.Read
						Dim AddTarget = New Target
						AddTarget.Type = SQL.ReadInt32("TargetType")
						AddTarget.TypeText = SQL.ReadString("TargetTypeText")
						AddTarget.ID = SQL.ReadInt32("TargetID")
						AddTarget.Name = SQL.ReadString("TargetName")

						Select Case AddTarget.Type
							Case MinimumsAtSectorsTargetTypes.Sector
								AddTarget.Sectors.Add(AddTarget.ID, New Sector(AddTarget.ID, WarehouseID, AddTarget.Name))
							Case MinimumsAtSectorsTargetTypes.SectorGroup
								' A group ID that is missing from SectorGroups keeps an empty
								' Sectors list.
								If SectorGroups.ContainsKey(AddTarget.ID) Then
									AddTarget.Sectors = SectorGroups(AddTarget.ID).Sectors
								End If
							Case Else
						End Select
						List.Add(AddTarget)
					End While

					Return List

				Catch ex As Exception
					' Any failure is logged and yields an empty list, the same result as a
					' warehouse with no targets.
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
					Return New List(Of Target)
				End Try
			End Using
		End Function
	End Class
End Namespace
