' Holds a department's ID and name, which can be read but not changed after construction.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.General

Namespace Company

	Public Class Department
		Public ReadOnly Property ID As Integer = -1
		Public ReadOnly Property Name As String = ""

		Public Sub New(ID As Integer, Name As String)
			' These lines write the backing fields of the read-only auto-properties. This
			' constructor is the only place the values are set.
			Me._ID = ID
			Me._Name = Name
		End Sub

		Public Shared Function Create(Name As String) As Integer

		End Function

		Public Shared Function Update(Department As Department) As Boolean

		End Function

		Public Shared Function Delete(ID As Integer) As Boolean

		End Function

		Public Shared Function Load(ID As Integer) As Department

		End Function
	End Class

End Namespace
