' Holds shared entry points for branches, departments and warehouses. Each read of a property
' builds a new list and runs its Process. Repeated reads therefore repeat the load and return
' separate instances, so callers should keep the result.
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Database

Namespace Company

	Module Company
		Public ReadOnly Property Branches As BranchList
			Get
				Dim list As New BranchList
				list.Process()
				Return list
			End Get
		End Property

		Public ReadOnly Property Departments As DepartmentList
			Get
				Dim list As New DepartmentList
				list.Process()
				Return list
			End Get
		End Property

		Public ReadOnly Property Warehouses As WarehouseList
			Get
				Dim list As New WarehouseList
				list.Process()
				Return list
			End Get
		End Property


	End Module
End Namespace
