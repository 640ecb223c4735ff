' Loads warehouse records from the database into a list keyed by warehouse ID, filtered by the
' settings in Options. ProcessInternal runs one query for level-1 warehouses, then optionally
' queues LoadSubwarehouses before calling RunActions. LoadSubwarehouses fetches level-2 rows whose
' parent is among the loaded keys and attaches each to its parent's Subwarehouses. Set Options
' before processing, because both queries read it.
Imports System.Collections.Concurrent
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient

Namespace Company
	Public Class WarehouseList
		Inherits ParallelList(Of Integer, Warehouse)

		''' <summary>
		''' Query settings shared by both loading steps; the defaults apply no filters.
		''' </summary>
		Public ReadOnly Property Options As New Params

		Protected Overrides Sub ProcessInternal()
			Using Command As New SQLCommand
				Dim Query As New Database.Query()
				With Query
					.Append("SELECT     PROVOZOVNY_CIS_Sklady.ID        as ID").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.Number    as Number").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.Name      as Name").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.NameEshop as NameEshop").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.EshopView as EshopView").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.Archivace as Archived")
					.Append("FROM       PROVOZOVNY_CIS_Sklady with (nolock) ")

					' IDBranch defaults to -1, so any value of zero or below skips this join; a
					' positive value keeps only warehouses linked to that branch.
					If (Options.IDBranch > 0) Then
						.Append("       JOIN ")
						.Append("       (SELECT * from PROVOZOVNY_Strediska_Sklady with (nolock) WHERE ID_Stredisko=" & Options.IDBranch & ") PROVOZOVNY_Strediska_Sklady ")
						.Append("       ON PROVOZOVNY_CIS_Sklady.ID = PROVOZOVNY_Strediska_Sklady.ID_Sklad  ")
					End If


					' Level 1 selects top-level warehouses; their children are level 2 and are
					' loaded separately.
					.Append("WHERE      ID_Level=1 ")
					' A null or empty list means no ID filter, so every level-1 warehouse is
					' returned.
					If (Options.IDWarehouses IsNot Nothing AndAlso Options.IDWarehouses.Count > 0) Then
						' Each ID becomes its own indexed parameter, so IDs {5, 9} produce
						' parameters IDWarehouse0 and IDWarehouse1.
						.Append("       AND PROVOZOVNY_CIS_Sklady.ID in (" & String.Join(",", Options.IDWarehouses.Select(Function(id, i) Command.AddParameter("IDWarehouse" & i, SqlDbType.Int, id))) & ") ")
					End If
					.Append("ORDER BY   Number ")
					Command.CommandText = .Text
				End With

				Do While Command.Read()
					Dim Warehouse As New Warehouse(Command.ReadInt32("ID"))
					With Warehouse
						.Number = Command.ReadString("Number")
						.Name = Command.ReadString("Name")
						.NameEshop = Command.ReadString("NameEshop")
						.EcommerceVisible = Command.ReadBoolean("EshopView")
						.Archived = Command.ReadBoolean("Archived", False)
					End With

					' The keys added here are the parent IDs that the subwarehouse query later
					' filters on.
					TryAdd(Warehouse.ID, Warehouse)
				Loop


			End Using

			If (Options.LoadSubwarehouses) Then
				AddAction(Sub()
							  ' Keys is read when the action runs, after the main query loop has
							  ' filled the list.
							  LoadSubwarehouses(Keys.ToList)
						  End Sub, "LoadSubwarehouses")
			End If


			' Queued actions execute only here, so the subwarehouse step runs after the top-level
			' rows are loaded.
			RunActions()
		End Sub



		Private Sub LoadSubwarehouses(IDs As List(Of Integer))

			' With no parent IDs, the IN clause below would be empty, so the method returns before
			' querying.
			If IDs.Count = 0 Then
				Exit Sub
			End If

			Using Command As New SQLCommand
				Dim Query As New Database.Query()

				With Query
					.Append("SELECT     PROVOZOVNY_CIS_Sklady.ID        as ID").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.ID_Parent as ID_Parent").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.Number    as Number").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.Name      as Name").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.NameEshop as NameEshop").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.EshopView as EshopView").Comma()
					.Append("           PROVOZOVNY_CIS_Sklady.Archivace as Archived")
					.Append("FROM       PROVOZOVNY_CIS_Sklady with (nolock) ")

					' This uses the same branch filter as the top-level query, so children are
					' limited to that branch too.
					If (Options.IDBranch > 0) Then
						.Append("       JOIN ")
						.Append("       (SELECT * from PROVOZOVNY_Strediska_Sklady with (nolock) WHERE ID_Stredisko=" & Options.IDBranch & ") PROVOZOVNY_Strediska_Sklady ")
						.Append("       ON PROVOZOVNY_CIS_Sklady.ID = PROVOZOVNY_Strediska_Sklady.ID_Sklad  ")
					End If

					.Append("WHERE      ID_Level=2 And ID_Parent in (" & IDs.NxToString & ")")
					.Append("ORDER BY   Number ")
					Command.CommandText = .Text
				End With

				Do While Command.Read()
					Dim Warehouse As New Warehouse(Command.ReadInt32("ID"))
					With Warehouse
						.Number = Command.ReadString("Number")
						.Name = Command.ReadString("Name")
						.NameEshop = Command.ReadString("NameEshop")
						.EcommerceVisible = Command.ReadBoolean("EshopView")
						.Archived = Command.ReadBoolean("Archived", False)
					End With
					' The lookup finds the parent because the query only returns rows whose
					' ID_Parent is in IDs, which were taken from this list's keys.
					Me(Command.ReadInt32("ID_Parent")).Subwarehouses.Add(Warehouse.ID, Warehouse)

				Loop


			End Using
		End Sub

		Public Class Params
			''' <summary>
			''' -1 means no branch filter.
			''' </summary>
			Public Property IDBranch As Integer = -1
			Public Property IDWarehouses As New List(Of Integer)
			Public Property LoadSubwarehouses As Boolean = False
		End Class

	End Class
End Namespace
