' Loads the branches from PROVOZOVNY_CIS_Strediska into a list keyed by branch ID, in Number
' order. Each branch also gets the ID of a level-1 warehouse linked to it. ProcessInternal fills
' the list through the base class's TryAdd.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.General


Namespace Company
	Public Class BranchList
		Inherits ParallelList(Of Integer, Branch)

		Protected Overrides Sub ProcessInternal()
			Using shcCommand As New SQLCommand()
				Dim q As New Query

				With q
					.Append("SELECT     * ").Comma()
					' This correlated subquery returns NULL when a branch has no level-1
					' warehouse.
					.Append("           (SELECT TOP 1 ID FROM PROVOZOVNY_CIS_Sklady with (nolock) WHERE ID_Level=1 AND ID_Stredisko=PROVOZOVNY_CIS_Strediska.ID) as IDMainWarehouse ")
					.Append("FROM       PROVOZOVNY_CIS_Strediska with (nolock) ")
					.Append("ORDER BY   Number")
				End With

				shcCommand.CommandText = q.Text

				While shcCommand.Read()
					Dim shoBranch As New Branch(shcCommand.ReadInt32("ID"), shcCommand.ReadString("Number").Trim, shcCommand.ReadString("Nazev").Trim)

					With shoBranch
						.NameToShow = shcCommand.ReadString("EshopName")
						.Archived = shcCommand.ReadBoolean("Archived", False)
						' That NULL becomes -1 here, so -1 means the branch has no main warehouse.
						.IDMainWarehouse = shcCommand.ReadInt32("IDMainWarehouse", -1)
					End With

					' The row's ID is the key for TryAdd.
					MyBase.TryAdd(shoBranch.ID, shoBranch)
				End While
			End Using

		End Sub

		Private Sub LoadWarehouses()

		End Sub
	End Class

End Namespace
