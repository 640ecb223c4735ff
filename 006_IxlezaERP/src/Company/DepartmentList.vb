' Builds the department list from the same branch query and row mapping that BranchList uses. Each
' row is first read into a Branch, including its warehouse and display fields. Only the branch's
' ID and Name are then used to create the Department that is stored, keyed by that ID. Because of
' this, departments and branches share IDs and the same Number ordering.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.General


Namespace Company
	Public Class DepartmentList
		Inherits ParallelList(Of Integer, Department)

		Protected Overrides Sub ProcessInternal()
			Using shcCommand As New SQLCommand()
				Dim q As New Query

				With q
					.Append("SELECT     * ").Comma()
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
						.IDMainWarehouse = shcCommand.ReadInt32("IDMainWarehouse", -1)
					End With

					' The Department is keyed by the branch ID and takes the Name that Branch
					' exposes.
					MyBase.TryAdd(shoBranch.ID, New Department(shoBranch.ID, shoBranch.Name))
				End While
			End Using

		End Sub


	End Class

End Namespace
